' Builds a swept solid panel in the IronCAD scene by sweeping a rectangular cross-section along a
' path. CreateCurvedSweepShapePanel works through the shape object model: it adds a general sweep
' shape under the parent's history, stores L and S as length parameters, draws an S by L rectangle
' bound to them by expressions, and draws a line-arc-fillet path.
' CreateCurvedSweepShapePanelUsingCustomPath instead goes through the ICApi element interfaces
' with a caller-supplied path. It builds a rectangle profile, creates a unite sweep feature, then
' gets the shape object back through XFormIZFeatureToShape, which goes by way of the selection.
Option Strict Off
Option Explicit On

Imports IronCADCOMInterop

Module GenShapes
    Public Function CreateCurvedSweepShapePanel(ByVal objParent As Object, _
                                                ByVal dblL As Double, _
                                                ByVal dblS As Double) As Object
        Dim compTriHistory As Object
        Dim compTriProfile As Object
        Dim compTriPath As Object
        Dim shapeTri As Object
        Dim compTriSweep As Object
        Dim compTriParams As Object
        Dim ProfileObj As Object
        Dim compTriPathSweep As Object

        ' Item(1) is the first history component; the parent must already have one, or this call
        ' fails.
        compTriHistory = objParent.Components(EyeShapeComponentTypes.triHistory).Item(1)
        shapeTri = compTriHistory.Shapes(EyeShapeTypes.triGeneralSweepShape).Add

        Utils.SetShapeRotation(shapeTri, -1, 0, 0, 90)
        Utils.InitializeSizebox(shapeTri, dblS, dblL, dblS)
        Utils.SetShapePosition(shapeTri, 0, 0, 0)
        Utils.SetShapeAnchorPosition(shapeTri, 0, 0, 0)

        ' Reuses an existing parameters component or adds one, so the L and S parameters always
        ' have a home.
        If shapeTri.Components(EyeShapeComponentTypes.triParameters).Count = 0 Then
            compTriParams = shapeTri.Components(EyeShapeComponentTypes.triParameters).Add
        Else
            compTriParams = shapeTri.Components(EyeShapeComponentTypes.triParameters).Item(1)
        End If
        If Not compTriParams Is Nothing Then
            ' The names "L" and "S" are what the path expressions below refer to; renaming them
            ' here breaks that binding.
            compTriParams.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, "L", dblL)
            compTriParams.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, "S", dblS)
        End If

        compTriProfile = shapeTri.Components(EyeShapeComponentTypes.triProfile).Item(1)
        ProfileObj = compTriProfile.Profile
        Utils.SetShapePosition(ProfileObj, 0, 0, 0)
        Utils.SetShapeRotation(ProfileObj, 0, 0, 0, 0)
        compTriPath = ProfileObj.Components(EyeShapeComponentTypes.triPath).Add
        ' Traces a closed rectangle (0,0), (S,0), (S,-L), (0,-L), back to (0,0); with S=10 and
        ' L=200 it is 10 wide and extends 200 below the x axis.
        compTriPath.SetStartPoint(0, 0)
        compTriPath.AddLineTo(dblS, 0)
        compTriPath.AddLineTo(dblS, -dblL)
        compTriPath.AddLineTo(0, -dblL)
        compTriPath.AddLineTo(0, 0)    'start

        ' Variable(1,i) and Variable(2,i) match the x and y of path point i above. Binding point 1
        ' x, point 2 x and y, and point 3 y to S and L keeps the rectangle following later
        ' parameter edits. The expressions name shape1's Params.
        compTriPath.Variable(1, 0).Value = 0
        compTriPath.Variable(2, 0).Value = 0
        compTriPath.Variable(1, 1).Expression = "Parent\Parent\shape1\Params\S"
        compTriPath.Variable(2, 1).Value = 0
        compTriPath.Variable(1, 2).Expression = "Parent\Parent\shape1\Params\S"
        compTriPath.Variable(2, 2).Expression = "-Parent\Parent\shape1\Params\L"
        compTriPath.Variable(1, 3).Value = 0
        compTriPath.Variable(2, 3).Expression = "-Parent\Parent\shape1\Params\L"

        ' The path-sweep profile holds the path the rectangle is swept along.
        compTriPathSweep = shapeTri.Components(EyeShapeComponentTypes.triPathSweep).Item(1)
        ProfileObj = compTriPathSweep.Profile
        Utils.SetShapePosition(ProfileObj, 0, 0, 0)
        Utils.SetShapeRotation(ProfileObj, 1, 0, 0, 90)
        compTriPath = ProfileObj.Components(EyeShapeComponentTypes.triPath).Add
        compTriPath.SetStartPoint(0, 0)
        ' With S=10 and L=200, the path runs straight to (0,40), arcs to (0,300), then gets a
        ' fillet of radius 50 at path vertex index 2.
        compTriPath.AddLineTo(0, dblS * 4)
        compTriPath.AddArcTo(0, dblL * 1.5, -0.25)
        compTriPath.AddFilletAt(2, dblL / 4)

        compTriSweep = shapeTri.Components(EyeShapeComponentTypes.triSweep).Item(1)
        compTriSweep.Variable(EyeSolidComponentVariables.triActivatedEditHandles).Value = EyeActivatedEditHandles.triNoEditHandles

        ' Update rebuilds the geometry from the new profiles and parameters before the shape is
        ' returned.
        shapeTri.Update()
        shapeTri.ResetSizeBox()
        CreateCurvedSweepShapePanel = shapeTri
    End Function

    ''' <summary>
    ''' Returns Nothing whenever the feature or shape can't be produced, because every exception is
    ''' caught and discarded after the initial assignment.
    ''' </summary>
    Private Function CreateCurvedSweepShapePanelUsingCustomPath(ByVal objParent As Object, _
                                                                ByVal dblH As Double, _
                                                                ByVal dblS As Double, _
                                                                ByVal objSweepProfile As Object) As Object
        Dim cIZElem As interop.ICApiIronCAD.IZElement
        Dim cIZElemPath As interop.ICApiIronCAD.IZElement
        Dim tOrigShape As Object
        Dim cIZDoc As interop.ICApiIronCAD.IZSceneDoc
        Dim cIZFM As interop.ICApiIronCAD.IZPartFeatureMgr
        Dim cZFeat As interop.ICApiIronCAD.ZSweepFeature
        Dim objProfile As interop.ICApiIronCAD.IZProfile
        Dim tShape As Object
        Dim dblPT1() As Double
        Dim dblPT2() As Double

        Dim o1, o2 As Object
        Dim triShape As Object
        Dim compTriParams As Object

        Dim tSweepProfile As Object
        Dim compTriPathSweep As Object
        Dim ProfileObj As Object

        CreateCurvedSweepShapePanelUsingCustomPath = Nothing
        Try
            cIZElem = Utils.XformShapeToIZElement(objParent)
            cIZElemPath = Utils.XformShapeToIZElement(objSweepProfile)
            cIZDoc = cIZElem.Application.ActiveDoc
            ' Updates the document before a new profile is created in it.
            cIZDoc.Update()
            objProfile = cIZDoc.CreateProfile

            ' Assigning the element to the feature-manager interface is a COM cast; if the parent
            ' doesn't support it, control falls to the Catch.
            cIZFM = cIZElem
            dblPT1 = {0, 0, 0}
            dblPT2 = {0, 0, 0}
            dblPT1(0) = 0
            dblPT1(1) = 0
            ' Dimensions are divided by 1000 for the ICApi geometry, so S=10 becomes 0.01 here.
            dblPT2(0) = dblS / 1000
            dblPT2(1) = 0
            o1 = dblPT1
            o2 = dblPT2
            ' The four CreateLine calls close the rectangle (0,0), (S,0), (S,-H), (0,-H) in scaled
            ' units, reusing the same two point arrays.
            objProfile.CreateLine(o1, o2, 0)
            dblPT1(0) = dblS / 1000
            dblPT1(1) = 0
            dblPT2(0) = dblS / 1000
            dblPT2(1) = -dblH / 1000
            o1 = dblPT1
            o2 = dblPT2
            objProfile.CreateLine(o1, o2, 0)
            dblPT1(0) = dblS / 1000
            dblPT1(1) = -dblH / 1000
            dblPT2(0) = 0
            dblPT2(1) = -dblH / 1000
            o1 = dblPT1
            o2 = dblPT2
            objProfile.CreateLine(o1, o2, 0)
            dblPT1(0) = 0
            dblPT1(1) = -dblH / 1000
            dblPT2(0) = 0
            dblPT2(1) = 0
            o1 = dblPT1
            o2 = dblPT2
            objProfile.CreateLine(o1, o2, 0)
            ' Unites the sweep with the parent element. The profile relation is ABSORB and the
            ' path relation is COPY.
            cZFeat = cIZFM.CreateSweepFeature(interop.ICApiIronCAD.eZOperationType.Z_UNITE, False, objProfile, cIZElemPath, interop.ICApiIronCAD.eZFeatureProfileRelType.Z_FEATURE_PROFILE_ABSORB, interop.ICApiIronCAD.eZFeatureProfileRelType.Z_FEATURE_PROFILE_COPY)
            If Not cZFeat Is Nothing Then
                ' Converts the parent element and then the new feature back into shape objects so
                ' the triParameters API can be used on them.
                tOrigShape = Utils.XformIZElementToTShape(objParent.page, cIZElem)
                tShape = XFormIZFeatureToShape(tOrigShape.page, cZFeat)
                If Not tShape Is Nothing Then
                    triShape = tShape.instanceshape()
                    If triShape.Components(EyeShapeComponentTypes.triParameters).Count = 0 Then
                        compTriParams = triShape.Components(EyeShapeComponentTypes.triParameters).Add
                    Else
                        compTriParams = triShape.Components(EyeShapeComponentTypes.triParameters).Item(1)
                    End If
                    If Not compTriParams Is Nothing Then
                        compTriParams.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, "H", dblH)
                        compTriParams.CreateNewParameter(EyeParameterTypes.triParameterTypeLength, "S", dblS)
                    End If
                    ' Only the cross-section profile's rotation is reset here.
                    tSweepProfile = triShape.Components(EyeShapeComponentTypes.triProfile).Item(1).Profile
                    compTriPathSweep = triShape.Components(EyeShapeComponentTypes.triPathSweep).Item(1)
                    ProfileObj = compTriPathSweep.Profile
                    Utils.SetShapeRotation(tSweepProfile, 0, 0, 0, 0)
                    CreateCurvedSweepShapePanelUsingCustomPath = triShape
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Finds the shape for an element by making it the only selection and reading the page's first
    ''' selected shape. Any existing selection is cleared as a side effect.
    ''' </summary>
    Private Function XFormIZFeatureToShape(ByVal objPage As Object, ByVal cIZElem As interop.ICApiIronCAD.IZElement) As Object
        Dim cIZSel As interop.ICApiIronCAD.IZSelectionMgr
        cIZSel = cIZElem.Application
        cIZSel.RemoveAllFromSelection()
        cIZSel.AddElementToSelection(cIZElem, True)
        XFormIZFeatureToShape = objPage.SelectedItems(EyeSelectedItemsTypes.triShape).Item(1)
    End Function
End Module
