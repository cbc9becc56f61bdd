// Stands in for the OWIN self-host (Owin, Microsoft.Owin.Hosting, Microsoft.Owin.Cors): WebApp.Start on HttpListener.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Microsoft.AspNet.SignalR.Hosting;

namespace Owin
{
    /// <summary>The application being configured by a Startup class; settings go into Properties.</summary>
    public interface IAppBuilder
    {
        IDictionary<string, object> Properties { get; }
    }

    public static class OwinExtensions
    {
        /// <summary>Serves the hubs under /signalr.</summary>
        public static IAppBuilder MapSignalR(this IAppBuilder builder)
        {
            return builder.MapSignalR("/signalr");
        }

        public static IAppBuilder MapSignalR(this IAppBuilder builder, string path)
        {
            builder.Properties[HubServer.PathKey] = "/" + path.Trim('/');
            return builder;
        }
    }

    public static class CorsExtensions
    {
        public static IAppBuilder UseCors(this IAppBuilder builder, Microsoft.Owin.Cors.CorsOptions options)
        {
            builder.Properties[HubServer.CorsKey] = options;
            return builder;
        }
    }
}

namespace Microsoft.Owin.Cors
{
    /// <summary>Cross-origin policy; AllowAll answers any origin, method and header.</summary>
    public class CorsOptions
    {
        public static CorsOptions AllowAll { get; } = new CorsOptions();
    }
}

namespace Microsoft.Owin.Hosting
{
    using global::Owin;

    public static class WebApp
    {
        /// <summary>
        /// Finds the application's Startup class (a type named Startup with a public
        /// Configuration(IAppBuilder) method), lets it configure the app and listens on url.
        /// Dispose the result to stop listening.
        /// </summary>
        public static IDisposable Start(string url)
        {
            var startup = FindStartup();
            var builder = new AppBuilder();
            startup.Invoke(Activator.CreateInstance(startup.DeclaringType), new object[] { builder });
            var server = new HubServer(builder.Properties);
            server.Start(url);
            return server;
        }

        private static MethodInfo FindStartup()
        {
            var entry = Assembly.GetEntryAssembly();
            var assemblies = HubServer.UsingAssemblies().OrderBy(a => a == entry ? 0 : 1);
            foreach (var type in assemblies.SelectMany(HubServer.LoadableTypes))
            {
                if (type.Name != "Startup" || type.IsAbstract) continue;
                var method = type.GetMethod("Configuration", new[] { typeof(IAppBuilder) });
                if (method != null && !method.IsStatic) return method;
            }
            throw new EntryPointNotFoundException("No Startup class with a Configuration(IAppBuilder) method was found.");
        }

        private sealed class AppBuilder : IAppBuilder
        {
            public IDictionary<string, object> Properties { get; } = new Dictionary<string, object>(StringComparer.Ordinal);
        }
    }
}
