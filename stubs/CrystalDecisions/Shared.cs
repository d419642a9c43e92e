// Stand-in for the Crystal Reports runtime (CrystalDecisions.Shared), which can't be had here.
// Only the types the program names.
namespace CrystalDecisions.Shared
{
    /// <summary>Export settings of a report; the program only names the type.</summary>
    public class ExportOptions
    {
    }

    /// <summary>The request a cached report is asked for.</summary>
    public class RequestContext
    {
    }
}
