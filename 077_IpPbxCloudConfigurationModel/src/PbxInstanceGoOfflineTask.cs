namespace IpPbx.Cloud.Configuration.Model
{
    using System;
    using System.ComponentModel.DataAnnotations;

    using IpPbx.Cloud.Configuration.Model.DataAnnotations;

    public class PbxInstanceGoOfflineTask
    {
        /// <summary>
        /// This is the primary key. it is created by the DB during insert. This value can not be set to
        /// PbxInstance use half.
        /// </summary>
        public int TaskID { get; set; }

        /// <summary>
        /// The ip-address, that should go offline.
        /// </summary>
        public string IpAddress { get; set; }

        /// <summary>
        /// The datetime, defining when the instance should go offline.
        /// </summary>
        [DateTimeKind(DateTimeKind.Utc)]
        public DateTime ExcecuteTaskAfter { get; set; }

        /// <summary>
        /// Several flags that control additional details, e.g. Whether to cancel a task if a new task is specified.
        /// </summary>
        public PbxInstanceGoOfflineFlags TaskFlags { get; set; }

        /// <summary>
        /// Contains the worker-process id that has runs this taks. A task should not be executed by several
        /// instances at once. This field is set when a job is started and should be deleted when a job is
        /// finished. 
        /// </summary>
        public string LockedBy { get; set; }

        /// <summary>
        /// Contains the person that has created this entry. This is optional information.
        /// </summary>
        public string AdminUser { get; set; }

        /// <summary>
        /// contains the datetime when this entry was created.
        /// </summary>
        public DateTime CreatedAt { get; set; }
    }
}
