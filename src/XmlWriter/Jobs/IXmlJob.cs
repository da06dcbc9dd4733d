/*
 * Describes a job by its name, its run interval and the XML outputs it builds.
 */
using MESF.Core.API.Services;
using Microsoft.Extensions.Logging;

namespace XmlWriter.Jobs;

public interface IXmlJob
{
    string Name { get; }
    TimeSpan Interval { get; }
    IReadOnlyList<XmlOutput> Build(ExecutionProcedureService service, ILogger logger);
}
