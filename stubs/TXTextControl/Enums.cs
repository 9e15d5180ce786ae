// Stand-in for TX Text Control's enumerations (TXTextControl namespace): the values the callers name.
using System;

namespace TXTextControl
{
    public enum StreamType { PlainText = 1, RichTextFormat = 2, HTMLFormat = 4, InternalUnicodeFormat = 8, MSWord = 16, AdobePDF = 32, WordprocessingML = 64 }
    public enum BinaryStreamType { InternalUnicodeFormat = 8, MSWord = 16 }
    public enum ApplicationFieldFormat { None, MSWord, MSWordTXFormFields, MSWordTXText }
    [Flags] public enum CssSaveMode { None = 0, Inline = 1, CreateIfNotExists = 2, OverwriteIfExists = 4 }
    [Flags] public enum DocumentAccessPermissions
    {
        AllowAll = 0, AllowAuthoring = 1, AllowAuthoringFields = 2, AllowContentAccessibility = 4, AllowDocumentAssembly = 8,
        AllowExtractContents = 16, AllowGeneralEditing = 32, AllowHighLevelPrinting = 64, AllowLowLevelPrinting = 128
    }
    [Flags] public enum PDFImportSettings { GenerateLines = 1, GenerateParagraphs = 2, GenerateTextFrames = 4 }
    [Flags] public enum FrameInsertionMode
    {
        AsCharacter = 1, BelowTheText = 2, AboveTheText = 4, DisplaceText = 8, DisplaceCompleteLines = 16, MoveWithText = 32, FixedOnPage = 64
    }
    [Flags] public enum TextFrameInsertionMode { AsCharacter = 1, BelowTheText = 2, AboveTheText = 4, DisplaceText = 8, DisplaceCompleteLines = 16, MoveWithText = 32, FixedOnPage = 64 }
    public enum ZOrder { BringToFront, SendToBack, BringForwards, SendBackwards, BringInFrontOfText, SendBehindText }
    public enum HorizontalAlignment { Left, Right, Center, Justify }
    public enum VerticalAlignment { Top, Center, Bottom }
    public enum InsertionMode { Insert, Overwrite }
    public enum EditMode { Edit, ReadAndSelect, ReadOnly }
    public enum ViewMode { PrintLayout, Draft }
    public enum TableAddPosition { Before, After }
}
