// Stand-in for the host's object model: the enumerations its callers use, with the host's values.
namespace Inventor
{
    public enum DocumentTypeEnum
    {
        kUnknownDocumentObject = 12289,
        kPartDocumentObject = 12290,
        kAssemblyDocumentObject = 12291,
        kDrawingDocumentObject = 12292,
        kPresentationDocumentObject = 12293,
        kDesignElementDocumentObject = 12294,
        kForeignModelDocumentObject = 12295,
        kSATFileDocumentObject = 12296,
        kNoDocument = 12297,
        kNestingDocument = 12298
    }

    public enum FileTypeEnum
    {
        kUnknownFileType = 54273,
        kPartFileType = 54274,
        kAssemblyFileType = 54275,
        kDrawingFileType = 54276,
        kPresentationFileType = 54277,
        kDesignElementFileType = 54278,
        kForeignFileType = 54279
    }

    public enum EventTimingEnum { kBefore = 18689, kAfter = 18690, kAbort = 18691 }

    public enum HandlingCodeEnum { kEventNotHandled = 18945, kEventHandled = 18946, kEventCanceled = 18947 }

    public enum CommandTypesEnum
    {
        kShapeEditCmdType = 1, kQueryOnlyCmdType = 2, kFilePropertyEditCmdType = 4, kUpdateWithReferencesCmdType = 8,
        kEditMaskCmdType = 16, kReferencesChangeCmdType = 32, kSchemaChangeCmdType = 64, kNonShapeEditCmdType = 128
    }

    public enum ButtonDisplayEnum
    {
        kNoTextWithIcon = 31490, kAlwaysDisplayText = 31491, kDisplayTextInLearningMode = 31492
    }

    public enum SelectionDeviceEnum { kGraphicsWindowSelection = 25345, kBrowserSelection = 25346 }
}
