// Stand-in for List & Label 23 (evrilix.ListLabel23): the engine's enumerations and constants that
// the program and the component's partial source name. Members are those the callers spell; the
// numeric values the callers pass through CType are placed where their use shows their meaning.
using System;

namespace evrilix.ListLabel23
{
    /// <summary>Language of the engine's dialogs and of a preview file.</summary>
    public enum LlLanguage
    {
        Default = 0,
        German = 1,
        English = 2,
        French = 3,
        Spanish = 4,
        Italian = 5,
        Dutch = 6,
        Polish = 7,
        Czech = 8
    }

    /// <summary>Kind of project a print or design job loads.</summary>
    public enum LlProject
    {
        Label = 1,
        List = 2,
        Card = 3,
        LL_PROJECT_LABEL = Label,
        LL_PROJECT_LIST = List,
        LL_PROJECT_CARD = Card
    }

    /// <summary>Where a print job goes; Preview and PrintToCurrentStart combine as flags.</summary>
    [Flags]
    public enum LlPrintMode
    {
        Normal = 0,
        Export = 1,
        Preview = 2,
        PrintToCurrentStart = 0x100
    }

    /// <summary>The progress box a job shows.</summary>
    public enum LlBoxType
    {
        None = 0,
        NormalWait = 1,
        NormalMeter = 2,
        LL_BOXTYPE_MESSAGE_BOX = 3
    }

    /// <summary>Numeric engine options (LlSetOption). Values the callers pass as numbers are kept as given.</summary>
    public enum LlOption
    {
        HelpAvailable = 1,
        SupportsPrnoptstrExport = 2,
        NoAutoPropertyCorrection = 3
    }

    /// <summary>String engine options (LlSetOptionString). 46 and 47 are the preview file name and the
    /// list of allowed export formats, as the callers that pass them by number use them.</summary>
    public enum LlOptionString
    {
        SaveAsPath = 1,
        FormatFilter = 2,
        DefaultPreviewFileName = 3,
        DefaultExportFileName = 4,
        LL_OPTION_PRINTFILENAME = 5,
        LL_OPTION_PREVIEWCAPTION = 6,
        PreviewFilename = 46,
        ExportsAllowedInPreview = 47,
        LL_OPTION_PREVIEWALLOWEDCOMMANDS = ExportsAllowedInPreview
    }

    /// <summary>Options of a running print job (LlPrintSetOptionString/LlPrintGetOptionString).</summary>
    public enum LlPrintOptionString
    {
        Export = 1,
        LL_PRINTOPTION_DESTINATION = Export
    }

    /// <summary>Direction in which LlPrintCopyPrinterConfiguration copies the printer setup.</summary>
    public enum LlPrinterConfiguration
    {
        Save = 0,
        Restore = 1,
        LL_PRINTERCONFIGURATION_FILE = Restore
    }

    /// <summary>Options of the export module (ListLabel.ExportOptions).</summary>
    public enum LlExportOption
    {
        ExportTarget = 1,
        ExportPath = 2,
        ExportFile = 3,
        ExportQuiet = 4
    }

    /// <summary>Kind of extension module addressed by LlXSetParameter.</summary>
    public enum LlExtensionType
    {
        Export = 1
    }

    /// <summary>Which chart objects a row declared with LlPrintDeclareChartRow feeds.</summary>
    public enum LlDeclareChartRow
    {
        ForObjects = 1,
        ForTableColumns = 2
    }

    /// <summary>Type of a variable or field.</summary>
    public enum LlFieldType
    {
        Unknown = 0,
        Text = 1,
        Numeric = 2,
        Numeric_Integer = 3,
        Date = 4,
        Date_Delphi = 5,
        Boolean = 6,
        Drawing = 7,
        Drawing_hBitmap = 8,
        Drawing_hMeta = 9,
        Drawing_hEMeta = 10,
        Drawing_UserObject = 11,
        Barcode = 12,
        RTF = 13,
        HTML = 14,
        LL_FIELD_COMPARE_ANY = 0x40000000
    }

    /// <summary>Zoom of the preview control.</summary>
    public enum LlZoomMode
    {
        Percent = 0,
        FitPageWidth = 1,
        FitPage = 2
    }

    /// <summary>How the preview control closes its file.</summary>
    public enum LlPreviewControlCloseMode
    {
        Default = 0,
        Immediately = 1
    }

    /// <summary>State of a preview toolbar button.</summary>
    public enum LlButtonState
    {
        Default = 0,
        Visible = 1,
        Hidden = 2,
        Disabled = 3
    }

    /// <summary>Alignment of a table header that the project's layout variables carry.</summary>
    public enum ListLabel23ContentAlignment
    {
        Left = 0,
        Center = 1,
        Right = 2
    }

    /// <summary>Alignment of a paragraph that the project's layout variables carry.</summary>
    public enum ListLabel23ParagraphAlignment
    {
        Left = 0,
        Center = 1,
        Right = 2,
        Justify = 3
    }

    /// <summary>Return values of the print loop.</summary>
    public static class LL_Warning
    {
        /// <summary>The page is full: call LlPrint and hand in the same data again.</summary>
        public const int LL_WRN_REPEAT_DATA = -998;
    }
}
