/*
 * Declares a generic contract for producing instances of T on request.
 */
namespace wellevex.DependencyInjection
{
	public interface IFactory<T>
	{
		T GetInstance();
	}
}
