/*
 * Writes job XML to disk only when the content differs from what this instance last wrote to the
 * same path. The cache lives in memory, per instance and keyed by full path, so the first call
 * after start always writes. A failure is logged rather than rethrown and leaves the cache
 * unchanged, so the next call tries again.
 */
using Microsoft.Extensions.Logging;
using XmlWriter.Jobs;

namespace XmlWriter.Helpers;

public class XmlFileWriter
{
    private readonly ILogger _logger;
    private readonly Dictionary<string, string> _lastWritten = new();

    public XmlFileWriter(ILogger logger)
    {
        _logger = logger;
    }

    public void WriteIfChanged(string jobName, XmlOutput output)
    {
        var destination = Path.Combine(output.Folder, output.FileName);

        if (_lastWritten.TryGetValue(destination, out var last) && last == output.Content)
        {
            // With RewriteIfMissing set, unchanged content is written again when the file has been
            // deleted.
            if (!output.RewriteIfMissing || File.Exists(destination))
            {
                _logger.LogDebug("{job}: {dest} unchanged, not written", jobName, destination);
                return;
            }
        }

        try
        {
            WriteAtomic(output.Content, destination);
            _lastWritten[destination] = output.Content;
            _logger.LogInformation("XML written to {dest} {context}", destination, output.Context ?? string.Empty);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex,
                "{job}: failed to write {dest} {context}; keeping the previous file, retrying next cycle",
                jobName, destination, output.Context ?? string.Empty);
        }
    }

    private static void WriteAtomic(string xml, string dest)
    {
        Directory.CreateDirectory(Path.GetDirectoryName(dest)!);
        // The sibling temp file is renamed over the destination, so the destination is replaced
        // whole rather than written in place.
        var tmp = dest + ".tmp";
        File.WriteAllText(tmp, xml);
        File.Move(tmp, dest, overwrite: true);
    }
}
