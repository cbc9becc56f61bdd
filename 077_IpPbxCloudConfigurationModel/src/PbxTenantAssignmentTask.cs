namespace IpPbx.Cloud.Configuration.Model
{
    using System;
    using System.ComponentModel.DataAnnotations;

    using IpPbx.Cloud.Configuration.Model.DataAnnotations;

    public class PbxTenantAssignmentTask
    {
        /// <summary>
        /// This is the primary key. it is created by the DB during insert. This value can not be set to
        /// PbxAssignment use half.
        /// </summary>
        public int TaskID { get; set; }

        /// <summary>
        /// This is the affected tenant.
        /// </summary>
        [Required]
        public int TenantID { get; set; }

        /// <summary>
        /// The ip-address, that should be taken over. If this property is empty the balancer will have to analyze
        /// which Pbx instance has the lowest usage and take this one instead.
        /// </summary>
        public string MoveToIpAddress { get; set; }

        /// <summary>
        /// The ip-address, of the pbx instance that currently owns the Pbx tenant.
        /// </summary>
        public string MoveFromAddress { get; set; }

        /// <summary>
        /// The datetime, defining when the task should be executed.
        /// </summary>
        [Required]
        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime MoveAfter { get; set; }

        /// <summary>
        /// Several flags that control additional details, e.g. Whether to cancel a task if a new task is specified.
        /// </summary>
        [Required]
        public PbxTenantMovementFlags MovementFlags { get; set; }

        /// <summary>
        /// Contains the person that has created this entry. This is optional information.
        /// </summary>
        [MaxLength(120, ErrorMessage = "AdminUser must be 120 characters or less")]
        public string AdminUser { get; set; }

        /// <summary>
        /// contains the datetime when this entry was created.
        /// </summary>
        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime CreatedAt { get; set; }

        /// <summary>
        /// Contains the worker-process id that has runs this taks. A task should not be executed by several
        /// instances at once. This field is set when a job is started and should be deleted when a job is
        /// finished. 
        /// </summary>
        public string LockedBy { get; set; }

        /// <summary>
        /// Validates this instance.
        /// </summary>
        /// <exception cref="ValidationException">Thrown if validation fails</exception>
        public void Validate()
        {
            var context = new ValidationContext(this);
            // Runs all attributes and throws a ValidationException on the first failure, such as
            // AdminUser longer than 120 characters.
            Validator.ValidateObject(this, context, true);
        }
    }
}
