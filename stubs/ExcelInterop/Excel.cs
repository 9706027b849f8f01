// Stand-in for the Excel COM interop assembly (Microsoft.Office.Interop.Excel): the three interfaces the preview
// code names. No Excel runs here, so nothing implements them; Marshal.GetActiveObject("Excel.Application") fails.
using System.Collections;

namespace Microsoft.Office.Interop.Excel
{
    public interface Application
    {
        Workbooks Workbooks { get; }
    }

    public interface Workbooks : IEnumerable
    {
    }

    public interface Workbook
    {
        string FullName { get; }
        void Close(object SaveChanges, object Filename, object RouteWorkbook);
    }
}
