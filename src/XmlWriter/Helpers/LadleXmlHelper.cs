/*
 * Reads ladle status from one stored procedure call and renders it as an XML string.
 * GetLadleStatus expects two result sets: the ladle rows first, then a row carrying TimeSent. A
 * failed call, a missing set, zero ladles or a missing time is logged and yields null, so the
 * caller can skip writing. BuildXml takes a non-null result and emits a LadleStatus root holding
 * TimeSent and one Ladle element per row, in row order.
 */
using System.Xml.Linq;
using MESF.Core.API.Models;
using MESF.Core.API.Services;
using Microsoft.Extensions.Logging;
using XmlWriter.Helpers;
using XmlWriter.Models;

namespace XmlWriter.Helpers
{
    public static class LadleXmlHelper
    {
        private const string StoredProcedure = "SYTENEX.GetLadleStatus";
        /// <summary>
        /// There is no fraction or offset, so 14:05:09.750 is written as 14:05:09, always with
        /// invariant digits.
        /// </summary>
        private const string TimeSentFormat  = "yyyy-MM-ddTHH:mm:ss";

        public static LadleStatusResult? GetLadleStatus(ExecutionProcedureService service, ILogger logger)
        {
            var request = new ExecuteRequest { Method = StoredProcedure };
            var response = service.ExecuteWithoutUser(request);

            if (!string.IsNullOrEmpty(response.ErrorMessage))
            {
                logger.LogError("{sp} failed: {error}", StoredProcedure, response.ErrorMessage);
                return null;
            }

            if (response.Tables.Count < 2)
            {
                logger.LogError(
                    "{sp} returned {count} result sets (expected 2). Skipping write.",
                    StoredProcedure, response.Tables.Count);
                return null;
            }

            var ladleRows = response.Tables[0].Rows;
            // An empty ladle set is treated as a failure rather than a valid empty state, so a
            // previously written file is kept.
            if (ladleRows.Count == 0)
            {
                logger.LogError(
                    "{sp} returned 0 ladles. Skipping write to avoid overwriting the valid XML.",
                    StoredProcedure);
                return null;
            }
            
            // Only the first row of the second set is read, and any further rows are ignored.
            var timeSentRow = response.Tables[1].Rows.FirstOrDefault();
            if (timeSentRow is null || !timeSentRow.TryGetValue("TimeSent", out var timeSentObj) || timeSentObj is null)
            {
                logger.LogError(
                    "{sp} did not return TimeSent. Skipping write.",
                    StoredProcedure);
                return null;
            }

            // A null column converts to 0 for the integer fields and to an empty string for State;
            // conversion exceptions are not caught here and reach the caller.
            var ladles = ladleRows.Select(row => new LadleStatusItem
            {
                Number           = Convert.ToInt32(row["Number"]),
                State            = row["State"]?.ToString() ?? string.Empty,
                HeatsOnBarrel    = Convert.ToInt32(row["HeatsOnBarrel"]),
                HeatsOnSlagLine  = Convert.ToInt32(row["HeatsOnSlagLine"]),
                MinutesOnBarrel  = Convert.ToInt32(row["MinutesOnBarrel"]),
                MinutesOnSlagLine = Convert.ToInt32(row["MinutesOnSlagLine"]),
            }).ToList();

            // The timestamp comes from the second result set, not from the local clock.
            return new LadleStatusResult(ladles, Convert.ToDateTime(timeSentObj));
        }
        

        public static string BuildXml(LadleStatusResult status)
        {
            var doc = new XDocument(
                new XElement("LadleStatus",
                    new XElement("TimeSent", status.TimeSent.ToString(TimeSentFormat, System.Globalization.CultureInfo.InvariantCulture)),
                    new XElement("Ladles",
                        status.Ladles.Select(l => new XElement("Ladle",
                            new XElement("Number",              l.Number),
                            new XElement("State",               l.State),
                            new XElement("HeatsOnBarrel",       l.HeatsOnBarrel),
                            new XElement("HeatsOnSlagLine",     l.HeatsOnSlagLine),
                            new XElement("MinutesOnBarrel",     l.MinutesOnBarrel),
                            new XElement("MinutesOnSlagLine",   l.MinutesOnSlagLine))))));

            // XDocument.ToString indents the output and leaves out the XML declaration.
            return doc.ToString();
        }
    }
}
