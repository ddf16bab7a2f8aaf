// Stands in for the Eye* enums of the host's COM type library (IronCADCOMInterop), as far as the
// VB add-in names them. The host's numbers are not known: values are made up, distinct per enum.
namespace IronCADCOMInterop
{
    public enum EyeActivatedEditHandles { triNoEditHandles }
    public enum EyeAddOnComponentVariables { triClassID }
    public enum EyeBehaviorComponentVariables { triDoubleClickEvent, triDropEvent, triMoveControl, triUpdateEvent }
    public enum EyeCurveTypes { triLine = 1, triArc }
    public enum EyeEventActions { triExecuteAddOn }
    public enum EyeHitElementTypes { triElementHitTypeFace, triElementHitTypeEdge }
    public enum EyeMoveBehaviorTypes { triNoMove }
    public enum EyeParameterTypes { triParameterTypeLength }
    public enum EyePathComponentVariables { triPathX = 1, triPathY }
    public enum EyePositionAndAnchorComponentVariables { triX, triY, triZ, triRotX, triRotY, triRotZ, triRotAngle }
    public enum EyeScalarBTypes { triConstructionGeometry, triInfiniteConstruction, triReferencePath }
    public enum EyeSelectActionType { triSelectOnly }
    public enum EyeSelectedItemsTypes { triShape, triTreeShape, triFace }
    public enum EyeShapeComponentTypes
    {
        triAddOn, triAnchor, triGroup, triHistory, triParameters, triPath, triPathSweep, triPosition,
        triProfile, triSizeBox, triSweep, triUIBehavior, triVariable, triShapeFinish
    }
    public enum EyeShapeKernelTypes { triParaSolid }
    // A shape type has the number of the scene element type it makes (part 1, assembly 2, ...).
    public enum EyeShapeTypes { triCompoundShape = 1, triGroupShape = 2, triExtrudeShape = 4, triGeneralSweepShape = 5, triTurnShape = 6 }
    public enum EyeSizeboxComponentVariables
    {
        triLength, triWidth, triHeight, triLengthFixedPt, triWidthFixedPt, triHeightFixedPt, triDisplayType,
        triHideLengthHandles, triHideWidthHandles, triHideHeightHandles, triLinkHandles
    }
    public enum EyeSizeboxDisplayTypes { triNoDisplay, triHandles, triBoxAndHandles }
    public enum EyeSizeboxFixedPoints { triFixOppositeHandle }
    public enum EyeSizeboxLinkHandles { triNoLink }
    public enum EyeSolidComponentVariables
    {
        triActivatedEditHandles, triDraftPlaneTop, triDraftPlaneBottom, triDraftPlaneOrientTop,
        triDraftPlaneOrientBottom, triFaceExtremeForTopTaper, triFaceExtremeForBottomTaper
    }
    public enum EyeVariableComponentVariables { triName, triNumber }
}
