' Builds parametric extruded panels in IronCAD through its COM interfaces, and adjusts an existing
' panel's profile from a rotation parameter. Both creation functions follow the same sequence.
' Each adds an extrude to the parent's history, places it at the origin, creates length parameters
' and binds the size box to them. It then draws the cross-section with a profile helper, rotates
' the shape, flips the extrusion, hides the edit handles and updates. The two functions differ
' only in which profile helper draws the section. The chamfer routine needs the extrude to sit in
' a hierarchy holding a shape1 with H and S parameters and, one level higher, a RotazioneLat
' parameter.
Imports System.Windows.Forms
Imports Jalsario.Utility.Scrolling
Imports IronCADCOMInterop
Imports ICADApi
Imports interop.ICApiIronCAD
Imports System.Math
Imports System.Type
Partial Module GenShapes

    ''' <summary>
    ''' Returns the new extrude as a late-bound Object. iType and bReversed reach only
    ''' createPanelAngleProfile, while dblS reaches only the size box and the S parameter.
    ''' </summary>
    Public Function CreateAngularShapePanel(ByVal objParent As Object, ByVal iType As Integer, ByVal dblH As Double,  _
    ByVal dblL As Double, ByVal dblS As Double, ByVal bReversed As Boolean)
        Dim objMainHistory
        Dim objMainExtrude
        Dim objHelp
        Dim objProfile
        Dim objAnchor
        Dim objSweep
        ' The shape is added to the first history component of the parent, so the parent must
        ' expose one.
        objMainHistory = objParent.Components(EyeShapeComponentTypes.triHistory).Item(1)
        objMainExtrude = objMainHistory.Shapes.Add(EyeShapeTypes.triExtrudeShape)
        InitializeSizebox(objMainExtrude, dblS, dblH, dblL)
        SetShapePosition(objMainExtrude, 0.0#, 0.0#, 0.0#)
        SetShapeAnchorPosition(objMainExtrude, 0.0#, 0.0#, 0.0#)
        ' Parameters are created before SetShapeExpressionSizebox, which refers to them by name.
        ' If the parameter component cannot be added, both steps are skipped and the size box
        ' keeps the literal values from InitializeSizebox.
        objHelp = objMainExtrude.Components(EyeShapeComponentTypes.triParameters).Add()
        If Not objHelp Is Nothing Then
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "H", dblH)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "L", dblL)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "S", dblS)
            ' Half sizes are stored as their own parameters, for example H = 200 and L = 80 give
            ' H1 = 100 and L1 = 40.
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "H1", dblH / 2)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "L1", dblL / 2)
            objAnchor = objMainExtrude.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
            SetShapeExpressionSizebox(objMainExtrude, "L", "H", "S")
        End If
        objProfile = objMainExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        objHelp = objProfile.Profile
        SetShapePosition(objHelp, 0, 0, 0)
        ' The profile sketch was placed at the origin just above, before the helper draws the
        ' section into it.
        createPanelAngleProfile(objMainExtrude, iType, dblH, dblL, bReversed)
        SetShapeRotation(objMainExtrude, 0, -1, 0, 90)
        ' The flip needs the IZExtrudeFeature interface; if the conversion returns Nothing, the
        ' flip is skipped and the extrusion keeps its direction.
        Dim xformExtrude As IZElement = XformShapeToIZElement(objMainExtrude)
        If Not xformExtrude Is Nothing Then
            Dim iZXtr As IZExtrudeFeature
            iZXtr = xformExtrude
            iZXtr.FlipExtrudeDirection()
        End If
        objSweep = objMainExtrude.Components(EyeShapeComponentTypes.triSweep).Item(1)
        ' The sweep component is set to show no edit handles.
        objSweep.Variable(IronCADCOMInterop.EyeSolidComponentVariables.triActivatedEditHandles).Value = _
        IronCADCOMInterop.EyeActivatedEditHandles.triNoEditHandles
        ' Update applies all the changes above at once, and only then is ResetSizeBox called on
        ' the rebuilt shape.
        objMainExtrude.Update()
        objMainExtrude.ResetSizeBox()
        CreateAngularShapePanel = objMainExtrude
        Exit Function
    End Function

    ''' <summary>
    ''' Same sequence as CreateAngularShapePanel, except that createPanelProfileL draws the section.
    ''' </summary>
    Public Function CreateShapePanelL(ByVal objParent As Object, ByVal iType As Integer, ByVal dblH As Double,  _
    ByVal dblL As Double, ByVal dblS As Double, ByVal bReversed As Boolean)
        Dim objMainHistory
        Dim objMainExtrude
        Dim objHelp
        Dim objProfile
        Dim objAnchor
        Dim objSweep
        objMainHistory = objParent.Components(EyeShapeComponentTypes.triHistory).Item(1)
        objMainExtrude = objMainHistory.Shapes.Add(EyeShapeTypes.triExtrudeShape)
        InitializeSizebox(objMainExtrude, dblS, dblH, dblL)
        SetShapePosition(objMainExtrude, 0.0#, 0.0#, 0.0#)
        SetShapeAnchorPosition(objMainExtrude, 0.0#, 0.0#, 0.0#)
        objHelp = objMainExtrude.Components(EyeShapeComponentTypes.triParameters).Add()
        If Not objHelp Is Nothing Then
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "H", dblH)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "L", dblL)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "S", dblS)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "H1", dblH / 2)
            objHelp.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, _
            "L1", dblL / 2)
            objAnchor = objMainExtrude.Components(EyeShapeComponentTypes.triSizeBox).Item(1)
            SetShapeExpressionSizebox(objMainExtrude, "L", "H", "S")
        End If
        objProfile = objMainExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        objHelp = objProfile.Profile
        SetShapePosition(objHelp, 0, 0, 0)
        createPanelProfileL(objMainExtrude, iType, dblH, dblL, bReversed)
        SetShapeRotation(objMainExtrude, 0, -1, 0, 90)
        Dim xformExtrude As IZElement = XformShapeToIZElement(objMainExtrude)
        If Not xformExtrude Is Nothing Then
            Dim iZXtr As IZExtrudeFeature
            iZXtr = xformExtrude
            iZXtr.FlipExtrudeDirection()
        End If
        objSweep = objMainExtrude.Components(EyeShapeComponentTypes.triSweep).Item(1)
        objSweep.Variable(IronCADCOMInterop.EyeSolidComponentVariables.triActivatedEditHandles).Value = _
        IronCADCOMInterop.EyeActivatedEditHandles.triNoEditHandles
        objMainExtrude.Update()
        objMainExtrude.ResetSizeBox()
        CreateShapePanelL = objMainExtrude
        Exit Function
    End Function
    ''' <summary>
    ''' Replaces two variables of the first drawn curve in the profile with expressions, so they
    ''' follow the lateral rotation angle instead of fixed values.
    ''' </summary>
    Public Sub changeInitialChamferOfPanel(ByVal objExtrude)
        Dim i As Integer
        Dim objVar
        Dim objProfile = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        Dim objSketch = objProfile.Profile
        Dim objCurve
        ' Construction, infinite construction and reference paths are passed over, and the loop
        ' stops at the first other curve.
        For i = 1 To objSketch.Components(EyeShapeComponentTypes.triPath).Count
            objCurve = objSketch.Components(EyeShapeComponentTypes.triPath).Item(i)
            If (objCurve.Construction <> EyeScalarBTypes.triConstructionGeometry And _
                 objCurve.Construction <> EyeScalarBTypes.triInfiniteConstruction And _
                 objCurve.Construction <> EyeScalarBTypes.triReferencePath) Then
                Exit For
            End If
        Next
        ' An empty path collection leaves objCurve as Nothing, and the panel is left unchanged.
        If objCurve Is Nothing Then
            Exit Sub
        End If
        ' The angle in degrees is converted by PI()/180. For example, S = 20 and RotazioneLat = 30
        ' give 20 * sin 30° = 10 for variable (2,1), and with H = 100 they give 100 - 10 = 90 for
        ' variable (4,1).
        objCurve.Variable(2, 1).Expression = "Parent\Parent\shape1\Params\S * SIN(Parent\Parent\Parent\Params\RotazioneLat * PI() / 180 deg)"
        objCurve.Variable(4, 1).Expression = "Parent\Parent\shape1\Params\H - Parent\Parent\shape1\Params\S * SIN(Parent\Parent\Parent\Params\RotazioneLat * PI() / 180 deg)"

    End Sub
End Module
