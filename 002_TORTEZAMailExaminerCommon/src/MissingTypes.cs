namespace TORTEZA.MailExaminerCommon
{
    /// <summary>What a scan produces for each item; ScanParams and GetParams default to ObjectAndEmlFile.</summary>
    public enum Mode
    {
        ObjectAndEmlFile
    }

    /// <summary>Kind of item an export wrote (WriterExportInfo.ObjItemType); no values are named by the code.</summary>
    public enum ObjectItemType
    {
    }

    /// <summary>Kind of items to export (ExportArguments.exportItemType); no values are named by the code.</summary>
    public enum exportType
    {
    }
}

namespace TORTEZA.Writer.SysWriterCommon
{
    /// <summary>Page settings of a PDF export (ExportArguments.PdfPageDetails); no members are read.</summary>
    public class PDFSettings
    {
    }
}
