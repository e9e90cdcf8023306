/*
 * Stamps every telemetry item with the current user name and a session id that is one GUID, fixed
 * for the life of the process.
 */
using System;
using Microsoft.ApplicationInsights.Channel;
using Microsoft.ApplicationInsights.Extensibility;

namespace JalriVik.Insights.Client
{
    public class UserInitalizer : ITelemetryInitializer
    {
        public static Guid SessionId { get; } = Guid.NewGuid();
        public void Initialize(ITelemetry telemetry)
        {
            telemetry.Context.User.Id = Environment.UserName;
            telemetry.Context.Session.Id = SessionId.ToString();
        }
    }
}
