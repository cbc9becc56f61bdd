/*
 * Names the account whose cached entry RemoveFromCache should drop.
 */
namespace JALBELIX.Auth0.Contracts
{
    public class JalbelixRemoveFromCacheRequest
    {
        public string? AccountId { get; set; }
    }
}
