// Stands in for the CAD host's API (Autodesk Inventor): enums, generated from the
// project's own list of the types and members its code calls. Implementations live in Impl/.

// Only the values the code names; the numbers are the stand-in's own (the code never relies on them).
namespace Inventor
{
    /// <summary>
    /// Inventor also names kDefaultBOMStructure, kInseparableBOMStructure and kVariesBOMStructure,
    /// which have no member in this stub.
    /// </summary>
    public enum BOMStructureEnum
    {
        kPhantomBOMStructure = 1,
        kPurchasedBOMStructure = 2,
        kReferenceBOMStructure = 3,
        kNormalBOMStructure = 4,
    }

    public enum BackgroundTypeEnum
    {
        kOneColorBackgroundType = 1,
    }

    public enum BendAngleTypeEnum
    {
        kOpenAngleType = 1,
    }

    public enum BooleanTypeEnum
    {
        kBooleanTypeDifference = 1,
        kBooleanTypeUnion = 2,
    }

    public enum ButtonDisplayEnum
    {
        kAlwaysDisplayText = 1,
        kDisplayTextInLearningMode = 2,
        kNoTextWithIcon = 3,
    }

    public enum CommandTypesEnum
    {
        kEditMaskCmdType = 1,
        kNonShapeEditCmdType = 2,
        kQueryOnlyCmdType = 3,
        kShapeEditCmdType = 4,
    }

    public enum CornerReliefShapeEnum
    {
        kTearCornerReliefShape = 1,
    }

    public enum CurveTypeEnum
    {
        kCircleCurve = 1,
    }

    public enum CustomPropertyPrecisionEnum
    {
        kOneDecimalPlacePrecision = 1,
        kTwoDecimalPlacesPrecision = 2,
        kZeroDecimalPlacePrecision = 3,
    }

    public enum DerivedPartMirrorPlaneEnum
    {
        kDerivedPartNoMirrorPlane = 1,
    }

    public enum DocumentTypeEnum
    {
        kAssemblyDocumentObject = 1,
        kDrawingDocumentObject = 2,
        kPartDocumentObject = 3,
    }

    public enum DraftingStandardEnum
    {
        kDefault_DraftingStandard = 1,
    }

    public enum DrawingEdgeTypeEnum
    {
        kBendDownEdge = 1,
        kBendUpEdge = 2,
    }

    public enum DrawingSheetSizeEnum
    {
        kA4DrawingSheetSize = 1,
        kA3DrawingSheetSize = 2,
    }

    public enum DrawingViewStyleEnum
    {
        kHiddenLineRemovedDrawingViewStyle = 1,
        kShadedDrawingViewStyle = 2,
    }

    /// <summary>
    /// Inventor also has kAbort, which this stub lacks.
    /// </summary>
    public enum EventTimingEnum
    {
        kAfter = 1,
        kBefore = 2,
    }

    public enum FlatPatternEdgeTypeEnum
    {
        kBendUpFlatPatternEdge = 1,
    }

    /// <summary>
    /// Inventor also has kEventNotHandled and kEventCanceled. Here kEventHandled is the only named
    /// value.
    /// </summary>
    public enum HandlingCodeEnum
    {
        kEventHandled = 1,
    }

    public enum HealthStatusEnum
    {
        kBeyondStopNodeHealth = 1,
    }

    public enum HorizontalTextAlignmentEnum
    {
        kAlignTextCenter = 1,
        kAlignTextLeft = 2,
        kAlignTextRight = 3,
    }

    public enum IOMechanismEnum
    {
        kDataDropIOMechanism = 1,
        kFileBrowseIOMechanism = 2,
    }

    public enum LineTypeEnum
    {
        kContinuousLineType = 1,
    }

    public enum MarkTextTypeEnum
    {
        kText = 1,
    }

    public enum MarkTypeEnum
    {
        kRelativeMark = 1,
    }

    public enum MemberEditScopeEnum
    {
        kEditActiveMember = 1,
        kEditAllMembers = 2,
    }

    public enum MultiUserModeEnum
    {
        kVaultMode = 1,
    }

    public enum OLEDocumentTypeEnum
    {
        kOLEDocumentLinkObject = 1,
    }

    public enum ObjectTypeEnum
    {
        kCircularPatternFeatureObject = 1,
        kCornerFeatureObject = 2,
        kCutFeatureObject = 3,
        kExtrudeFeatureObject = 4,
        kPartDocumentObject = 5,
        kRectangularPatternFeatureObject = 6,
    }

    public enum PageOrientationTypeEnum
    {
        kLandscapePageOrientation = 1,
        kPortraitPageOrientation = 2,
    }

    public enum PaperSizeEnum
    {
        kPaperSizeA3 = 1,
        kPaperSizeA4 = 2,
    }

    public enum PartFeatureExtentDirectionEnum
    {
        kNegativeExtentDirection = 1,
        kPositiveExtentDirection = 2,
    }

    public enum PrintColorModeEnum
    {
        kPrintDefaultColorMode = 1,
    }

    public enum PrintOrientationEnum
    {
        kLandscapeOrientation = 1,
        kPortraitOrientation = 2,
    }

    public enum PrintRangeEnum
    {
        kPrintAllSheets = 1,
        kPrintCurrentSheet = 2,
    }

    public enum PrintScaleModeEnum
    {
        kPrintBestFitScale = 1,
        kPrintFullScale = 2,
    }

    public enum PrivateEventTypeEnum
    {
        kFileNameEvent = 1,
    }

    /// <summary>
    /// This enum is empty here, so only its zero value exists. Inventor's enum names the devices a
    /// selection can come from.
    /// </summary>
    public enum SelectionDeviceEnum
    {
    }

    /// <summary>
    /// This enum is empty here, unlike Inventor's, which names selection priorities such as face,
    /// edge and part. No priority member can be written against this stub.
    /// </summary>
    public enum SelectionPriorityEnum
    {
    }

    public enum StyleLocationEnum
    {
        kBothStyleLocation = 1,
        kLocalStyleLocation = 2,
    }

    public enum StylesLibraryAccessEnum
    {
        kReadWriteStylesLibraryAccess = 1,
    }

    public enum SurfaceTypeEnum
    {
        kConeSurface = 1,
        kCylinderSurface = 2,
        kPlaneSurface = 3,
    }

    public enum SystemOfMeasureEnum
    {
        kDefaultSystemOfMeasure = 1,
    }

    public enum ThumbnailSaveOptionEnum
    {
        kActiveWindowOnSave = 1,
    }

    public enum UnfoldMethodTypeEnum
    {
        kBendTableUnfoldMethod = 1,
        kCustomEquationUnfoldMethod = 2,
        kLinearUnfoldMethod = 3,
    }

    public enum UnitsTypeEnum
    {
        kInchLengthUnits = 1,
        kMillimeterLengthUnits = 2,
        kRadianAngleUnits = 3,
        kCentimeterLengthUnits = 4,
    }

    public enum ValueTypeEnum
    {
        kDoubleType = 1,
        kStringType = 2,
    }

    public enum VerticalTextAlignmentEnum
    {
        kAlignTextLower = 1,
        kAlignTextMiddle = 2,
    }

    public enum ViewOrientationTypeEnum
    {
        kDefaultViewOrientation = 1,
        kFrontViewOrientation = 2,
        kIsoTopRightViewOrientation = 3,
    }
}
