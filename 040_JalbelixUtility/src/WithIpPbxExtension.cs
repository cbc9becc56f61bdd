/*
 * Adds a logger-configuration extension that registers IpPbxEnricher through With<T> and returns
 * the configuration for chaining.
 */
namespace Jalbelix.Utility
{
    using Serilog;
    using Serilog.Configuration;
    using System;

    public static class WithIpPbxExtension
    {
        public static LoggerConfiguration WithIpPbxContext(
            this LoggerEnrichmentConfiguration enrichmentConfiguration)
        {
            if (enrichmentConfiguration == null)
            {
                // A null receiver can reach an extension method, so it is rejected here.
                throw new ArgumentNullException(nameof(enrichmentConfiguration));
            }

            return enrichmentConfiguration.With<IpPbxEnricher>();
        }
    }
}
