/*
 * Pairs a synchronization outcome from the nested ResultType with the id of the user it concerns;
 * Result defaults to UserCreated.
 */
namespace IpPbx.Cloud.Configuration.Model.Parameter
{
    public class UserSynchronizationResult
    {
        public enum ResultType
        {
            UserCreated,
            UserDeleted,
            UserUpdated,
            UserNotDeleted,
			UserAlreadyExists,
			UserLinked
        }

        public ResultType Result { get; set; }  
        public int UserId { get; set; }       
    }
}
