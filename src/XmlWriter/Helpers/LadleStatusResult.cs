/*
 * Carries the ladle rows and the send time read by LadleXmlHelper.
 */
namespace XmlWriter.Helpers
{
    public record LadleStatusResult(List<XmlWriter.Models.LadleStatusItem> Ladles, DateTime TimeSent);
}
