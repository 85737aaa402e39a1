// Stand-in for Microsoft Word's enumerations (Microsoft.Office.Interop.Word.Wd*): only the members the
// add-in uses (and the few this stand-in reports back), with Word's documented numeric values.
namespace Microsoft.Office.Interop.Word
{
    public enum WdStyleType { wdStyleTypeParagraph = 1, wdStyleTypeCharacter = 2, wdStyleTypeTable = 3, wdStyleTypeList = 4, wdStyleTypeLinked = 6 }
    /// <summary>
    /// Word's WdSaveOptions also has wdSaveChanges (-1) and wdPromptToSaveChanges (-2); only this
    /// member is declared here.
    /// </summary>
    public enum WdSaveOptions { wdDoNotSaveChanges = 0 }
    public enum WdRowHeightRule { wdRowHeightExactly = 2 }
    public enum WdRulerStyle { wdAdjustNone = 0, wdAdjustSameWidth = 3 }
    public enum WdCellVerticalAlignment { wdCellAlignVerticalBottom = 3 }
    public enum WdWrapType { wdWrapTight = 1 }
    public enum WdColor { wdColorAutomatic = -16777216 }
    public enum WdUnderline { wdUnderlineNone = 0, wdUnderlineSingle = 1 }
    public enum WdLineStyle { wdLineStyleSingle = 1 }
    public enum WdPreferredWidthType { wdPreferredWidthPercent = 2 }
    public enum WdDocumentType { wdTypeDocument = 0 }
    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatDocumentDefault = 16 }
    public enum WdCompatibilityMode { wdWord2010 = 14 }
    public enum WdCollapseDirection { wdCollapseStart = 1 }
    public enum WdBreakType { wdPageBreak = 7 }
    public enum WdParagraphAlignment { wdAlignParagraphCenter = 1 }
    public enum WdInlineShapeType { wdInlineShapeEmbeddedOLEObject = 1, wdInlineShapePicture = 3, wdInlineShapeLinkedPicture = 4 }
    public enum WdReplace { wdReplaceAll = 2 }
    public enum WdFindWrap { wdFindContinue = 1 }
}
