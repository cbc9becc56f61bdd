using System;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;

namespace wellevex.DependencyInjection
{
	public static class ServiceCollectionExtensions
	{
		/// <summary>
		/// The same delegate is returned for every resolution; the container never builds TService
		/// itself.
		/// </summary>
		public static IServiceCollection AddFactory<TService>(
			this IServiceCollection serviceCollection,
			Func<TService> serviceFactory) where TService : class
		{
			// Register the factory delegate in the container
			serviceCollection.AddSingleton<Func<TService>>(serviceProvider => serviceFactory);

			// Return the service collection for chaining
			return serviceCollection;
		}

		/// <summary>
		/// TContext needs a public constructor that accepts the options; if it is missing,
		/// Activator throws only when the factory is first called.
		/// </summary>
		public static IServiceCollection AddDbContextFactory<TContext>(
	this IServiceCollection serviceCollection,
	Action<DbContextOptionsBuilder> optionsAction)
	where TContext : DbContext
		{
			// Create the DbContextOptionsBuilder instance
			var optionsBuilder = new DbContextOptionsBuilder<TContext>();
			// The options are built once here, at registration time, and every context created by
			// the factory shares that same options instance.
			optionsAction(optionsBuilder);

			// Register the factory delegate in the container
			serviceCollection.AddSingleton<Func<TContext>>(serviceProvider => () => (TContext)Activator.CreateInstance(typeof(TContext), optionsBuilder.Options));

			// Return the service collection for chaining
			return serviceCollection;
		}
	}
}
