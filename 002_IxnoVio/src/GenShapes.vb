' Builds IronCAD scene shapes through late-bound automation: tagged group assemblies, a flat arrow
' preview shape and rectangular extruded panels. Each builder adds a shape to a parent's group or
' history collection and places it at the origin. The solid builders then draw a closed profile
' path, turn off edit handles on the sweep component and return the new shape. CreateShapePanel
' depends on createPanelFlatProfile to swap whatever profile paths the extrude already has for one
' rectangle. Option Strict Off lets the calls on Object-typed values be resolved at run time.
Option Strict Off
Option Explicit On
Imports System.Math

Imports interop.ICApiIronCAD
Imports IronCADCOMInterop

Imports ICAOCommon
Imports GARDENIASafeLib

Partial Module GenShapes
    '********************* CODICE PANNELLO
    Public Function createNewAssembly(ByVal objParent) As Object

        ' Item is 1-based, so this takes the parent's first group component; a parent with no
        ' group component fails here.
        Dim objGroup As Object = objParent.Components(EyeShapeComponentTypes.triGroup).Item(1)
        Dim objGroupShape As Object = objGroup.Shapes(EyeShapeTypes.triGroupShape).Add 'Inserisco un gruppo nel LayoutFrame principale

        Dim objAssVariables As Object = objGroupShape.Components(EyeShapeComponentTypes.triVariable).Add
        ' Slot 1 of the name variable holds the tag "SinglePanelsAssembly", so the group can later
        ' be told apart by that value.
        objAssVariables.Variable(EyeVariableComponentVariables.triName, 1).Value = "SinglePanelsAssembly"

        Dim objBehavior As Object
        ' An existing UI behavior component is reused, so the group never ends up with a second
        ' one.
        If objGroupShape.Components(EyeShapeComponentTypes.triUIBehavior).Count = 0 Then
            objBehavior = objGroupShape.Components(EyeShapeComponentTypes.triUIBehavior).Add
        Else
            objBehavior = objGroupShape.Components(EyeShapeComponentTypes.triUIBehavior).Item(1)
        End If
        ' The group cannot be dragged, and dropping onto it runs the add-on component attached
        ' below.
        objBehavior.Variable(EyeBehaviorComponentVariables.triMoveControl).Value = EyeMoveBehaviorTypes.triNoMove
        objBehavior.Variable(EyeBehaviorComponentVariables.triDropEvent).Value = EyeEventActions.triExecuteAddOn

        Dim objAddOn As Object = objGroupShape.Components(EyeShapeComponentTypes.triAddOn).Add
        ' The add-on is chosen by its class ID string; the execute-add-on drop action set above
        ' relies on this component being present.
        objAddOn.Variable(EyeAddOnComponentVariables.triClassID).Value = "{E982561C-5CD4-4d5c-91D4-CB758AD977A6}"

        createNewAssembly = objGroupShape

    End Function

    Public Function CreateTMPAssembly(ByVal objPartParent)

        Dim objSceneUtils As New ICAOCommon.SceneUtils
        'Per prima cosa cerco il LayoutBlock parent del pannello che mi interessa
        Dim objMainAssembly = objSceneUtils.GetShapeParent(objPartParent)
        ' The new group goes into the history of the shape parent of objPartParent, so it sits
        ' beside that assembly rather than inside the part.
        Dim objHistory = objSceneUtils.GetShapeHistory(objMainAssembly)

        Dim objGroupShape As Object
        objGroupShape = objHistory.Shapes(EyeShapeTypes.triGroupShape).Add 'Inserisco un gruppo nel LayoutFrame principale

        'Orientamento del Panel da copiare
        Dim dblX As Double
        Dim dblY As Double
        Dim dblZ As Double
        Dim dblA As Double
        Utils.GetShapeRotation(objMainAssembly, dblX, dblY, dblZ, dblA)

        'Posizione di Panel da copiare
        Dim dblXP As Double
        Dim dblYP As Double
        Dim dblZP As Double
        Utils.GetShapePosition(objMainAssembly, dblXP, dblYP, dblZP)

        ' The group is reset to the origin with no rotation, relative to the history it was added
        ' to.
        Utils.SetShapePosition(objGroupShape, 0, 0, 0)
        Utils.SetShapeRotation(objGroupShape, 0, 0, 0, 0)


        Dim objAssVariables As Object 'Inserisco una variabile che indica chi è il padre di questo gruppo
        objAssVariables = objGroupShape.Components(EyeShapeComponentTypes.triVariable).Add
        ' Both slots of the name variable are filled; slot 1 tags the group as a temporary
        ' preview.
        objAssVariables.Variable(EyeVariableComponentVariables.triName, 0).Value = "JalsarioEng"
        objAssVariables.Variable(EyeVariableComponentVariables.triName, 1).Value = "TEMP_PANEL_PREVIEW"
        CreateTMPAssembly = objGroupShape


    End Function

    Public Function CreatePreviewArrowShape(ByVal objAssembly As Object, ByVal dblD As Double, ByVal dblL As Double)
        CreatePreviewArrowShape = Nothing
        ' Nothing is created and Nothing is returned when no assembly is given.
        If objAssembly Is Nothing Then Exit Function
        Dim objGroup As Object = objAssembly.Components(EyeShapeComponentTypes.triGroup).Item(1)
        Dim objCompoundShape As Object = objGroup.Shapes(EyeShapeTypes.triCompoundShape).Add
        ' New shapes go into the compound's history component, not into the compound shape itself.
        Dim objCompound As Object = objCompoundShape.Components(EyeShapeComponentTypes.triHistory).Item(1)
        'CREO TURNSHAPE
        Dim objTurnShape As Object = objCompound.Shapes(EyeShapeTypes.triTurnShape).Add
        objTurnShape.Name = "TMPShape-Arrow"
        Utils.SetShapePosition(objTurnShape, 0, 0, 0)
        Utils.SetShapeAnchorPosition(objTurnShape, 0, 0, 0)

        Dim objSweep As Object = objTurnShape.Components(EyeShapeComponentTypes.triProfile).Item(1)
        Dim objProfile As Object = objSweep.Profile
        Utils.SetShapePosition(objProfile, 0, 0, 0)

        'Creo il path
        Dim path As Object = objProfile.Components(EyeShapeComponentTypes.triPath).Add
        ' The outline is a triangle closed back to the origin: for dblL = 10 and dblD = 4 its
        ' corners are (0,0), (10,2) and (0,2). Only half of dblD is drawn because the turn shape
        ' revolves this outline.
        path.SetStartPoint(0, 0)
        path.AddLineTo(dblL, dblD / 2)
        path.AddLineTo(0, dblD / 2)
        path.AddLineTo(0, 0)
        Dim objTMPVariable As Object

        objTMPVariable = objTurnShape.Components(EyeShapeComponentTypes.triSweep).Item(1)
        ' With edit handles switched off, the user gets no handles on the preview to resize it.
        objTMPVariable.Variable(EyeSolidComponentVariables.triActivatedEditHandles).Value = EyeActivatedEditHandles.triNoEditHandles

        ' Update rebuilds the solid from the new path, and only then does ResetSizeBox fit the
        ' size box to the result.
        objTurnShape.Update()
        objTurnShape.ResetSizeBox()

        CreatePreviewArrowShape = objCompoundShape

    End Function

    Public Function CreateShapePanel(ByVal objParent As Object, ByVal dblH As Double, ByVal dblL As Double, ByVal dblS As Double, ByVal bByUserProfile As Boolean) As Object

        Dim objExtrudeCompund As Object = objParent.Components(EyeShapeComponentTypes.triHistory).Item(1)
        Dim objProfile As Object
        Dim objExtrude As Object = objExtrudeCompund.Shapes(EyeShapeTypes.triExtrudeShape).Add
        ' The size box is seeded with dblS, dblH and dblL in that order before any profile is
        ' drawn.
        Utils.InitializeSizebox(objExtrude, dblS, dblH, dblL)
        Utils.SetShapePosition(objExtrude, 0, 0, 0)
        Utils.SetShapeAnchorPosition(objExtrude, 0, 0, 0)
        objProfile = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        Dim objProfileShape = objProfile.Profile
        Utils.SetShapePosition(objProfileShape, 0, 0, 0)
        ' In the default case the profile is dblS by dblH with no rotation. In the user-profile
        ' case it is dblL by dblH, the extrude is turned 90 degrees with -1 as the Y argument, and
        ' the extrude direction is flipped. Example: dblH = 2000, dblL = 1000, dblS = 20 gives a
        ' 20 by 2000 outline in the default case and 1000 by 2000 in the other.
        If bByUserProfile = False Then
            Utils.SetShapeRotation(objExtrude, 0, 0, 0, 0)
            createPanelFlatProfile((objExtrude), dblH, dblS)
        Else
            createPanelFlatProfile((objExtrude), dblH, dblL)
            Utils.SetShapeRotation(objExtrude, 0, -1, 0, 90)
            Dim myElement As IZElement = Utils.XformShapeToIZElement(objExtrude)
            ' When the conversion gives Nothing, the flip is skipped and the extrude keeps its
            ' default direction.
            If myElement IsNot Nothing Then
                Dim oExtrude As IZExtrudeFeature = myElement
                oExtrude.FlipExtrudeDirection()
            End If
        End If
        Dim objTMPVariable As Object
        objTMPVariable = objExtrude.Components(EyeShapeComponentTypes.triSweep).Item(1)
        objTMPVariable.Variable(EyeSolidComponentVariables.triActivatedEditHandles).Value = EyeActivatedEditHandles.triNoEditHandles
        objExtrude.Update()
        objExtrude.ResetSizeBox()
        CreateShapePanel = objExtrude

    End Function


    Public Sub createPanelFlatProfile(ByVal objExtrude As Object, ByVal dblH As Double, ByVal dblS As Double)

        Dim objProfile As Object = objExtrude.Components(EyeShapeComponentTypes.triProfile).Item(1)
        Dim objShapeProfile As Object = objProfile.Profile
        Dim Path As Object
        Dim index As Integer = 0
        If objShapeProfile.Components(EyeShapeComponentTypes.triPath).Count > 0 Then
            ' The count is read once and each pass removes the current first path, so every
            ' existing path is removed; with three paths, three passes each remove Item(1).
            For index = 1 To CInt(objShapeProfile.Components(EyeShapeComponentTypes.triPath).Count)
                Path = objShapeProfile.Components(EyeShapeComponentTypes.triPath).Item(1)
                objShapeProfile.Components(EyeShapeComponentTypes.triPath).Remove(Path)
            Next
        End If
        Path = objShapeProfile.Components(EyeShapeComponentTypes.triPath).Add
        ' The rectangle starts at the origin, is dblS wide along the first axis and dblH tall
        ' along the second, and closes back at the origin.
        Path.SetStartPoint(0, 0)
        Path.AddLineTo(dblS, 0)
        Path.AddLineTo(dblS, dblH)
        Path.AddLineTo(0, dblH)
        Path.AddLineTo(0, 0)

    End Sub


End Module
