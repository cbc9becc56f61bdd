/*
 * Implements the factory contract by resolving T from the provider given to the constructor, once
 * per call.
 */
using System;
using Microsoft.Extensions.DependencyInjection;

namespace wellevex.DependencyInjection
{
	public class ServiceFactory<T> : IFactory<T>
	{
		private IServiceProvider _serviceProvider;

		public ServiceFactory(IServiceProvider serviceProvider)
		{
			_serviceProvider = serviceProvider;
		}

		public T GetInstance()
		{
			// Yields null when T is not registered.
			return _serviceProvider.GetService<T>();
		}
	}
}
