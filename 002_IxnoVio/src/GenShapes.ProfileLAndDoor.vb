' Builds and reshapes extruded panel shapes in an IronCAD scene through late-bound COM calls. One
' routine rebuilds an extrusion's 2D profile as a single closed path and binds its vertices to the
' parent's L, H, L1 and H1 parameters, so the outline follows them when they change. The other
' adds an extrude shape under a parent's history and sizes it. It then has createPanelFlatProfile
' draw the outline, rotates the shape, turns off its edit handles and refreshes it.
Imports IronCADCOM
Imports IxnoVio.Utils

Partial Module GenShapes
	
	Public Sub createPanelProfileL(ByVal objExtrude As Object, ByVal iType As Integer, ByVal dblH As Double, ByVal dblL As Double, ByVal bReversed As Boolean)
		Dim profile As Object = objExtrude.Components(IronCADCOMInterop.EyeShapeComponentTypes.triProfile).Item(1)
		Dim objSub As Object = profile.Profile
		Dim iElem As Integer
		Dim iElemTot As Integer
		Dim objPath As Object
		
		'ciclo su tutte le componenti di tipo path
		If objSub.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Count > 0 Then
			iElemTot = objSub.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Count
			' The count is read once and Item(1) is always removed, because each removal shifts
			' the remaining paths down.
			For iElem = 1 To iElemTot
				objPath = objSub.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Item(1)
				objSub.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Remove(objPath)
			Next
		End If
		
		'Disegna il profilo a L
		If iType = 0 Then
			' For type 0 the drawn numbers only seed the outline. With L=100, H=60 the notch
			' corner sits at (50,30) until the expressions below take over.
			objPath = objSub.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Add
			objPath.SetStartPoint(0, 0)
			objPath.AddLineTo(dblL, 0)
			objPath.AddLineTo(dblL, dblH)
			objPath.AddLineTo(dblL / 2, dblH)
			objPath.AddLineTo(dblL / 2, dblH / 2)
			objPath.AddLineTo(0, dblH / 2)
			objPath.AddLineTo(0, 0)
			
			If bReversed = False Then
				' The first index picks x (1) or y (2); the second picks the vertex, with the
				' start point as 0. So (1,1) is the x of (L,0).
				objPath.Variable(1, 1).Expression = "Parent\Params\L"
				objPath.Variable(1, 2).Expression = "Parent\Params\L"
				objPath.Variable(2, 2).Expression = "Parent\Params\H"
				objPath.Variable(1, 3).Expression = "Parent\Params\L - Parent\Params\L1"
				objPath.Variable(2, 3).Expression = "Parent\Params\H"
				objPath.Variable(1, 4).Expression = "Parent\Params\L - Parent\Params\L1"
				objPath.Variable(2, 4).Expression = "Parent\Params\H1"
				objPath.Variable(2, 5).Expression = "Parent\Params\H1"
			Else
				' This mirrors the notch to the top left: (L,0), (L,H1), (L1,H1), (L1,H), (0,H).
				objPath.Variable(1, 1).Expression = "Parent\Params\L"
				objPath.Variable(1, 2).Expression = "Parent\Params\L"
				objPath.Variable(2, 2).Expression = "Parent\Params\H1"
				objPath.Variable(1, 3).Expression = "Parent\Params\L1"
				objPath.Variable(2, 3).Expression = "Parent\Params\H1"
				objPath.Variable(1, 4).Expression = "Parent\Params\L1"
				objPath.Variable(2, 4).Expression = "Parent\Params\H"
				objPath.Variable(2, 5).Expression = "Parent\Params\H"
			End If
		Else
			' This is a rectangle with an extra vertex halfway up the right edge. The bindings
			' below move that vertex and a neighbour to make one slanted edge.
			objPath = objSub.Components(IronCADCOMInterop.EyeShapeComponentTypes.triPath).Add
			objPath.SetStartPoint(0, 0)
			objPath.AddLineTo(dblL, 0)
			objPath.AddLineTo(dblL, dblH / 2)
			objPath.AddLineTo(dblL, dblH)
			objPath.AddLineTo(0, dblH)
			objPath.AddLineTo(0, 0)
	
			If bReversed = False Then
				' The slant runs from (L,H1) to (L1,H).
				objPath.Variable(1, 1).Expression = "Parent\Params\L"
				objPath.Variable(1, 2).Expression = "Parent\Params\L"
				objPath.Variable(2, 2).Expression = "Parent\Params\H1"
				objPath.Variable(1, 3).Expression = "Parent\Params\L1"
				objPath.Variable(2, 3).Expression = "Parent\Params\H"
				objPath.Variable(2, 4).Expression = "Parent\Params\H"
			Else
				' The slant runs from (L1,0) to (L,H-H1).
				objPath.Variable(1, 1).Expression = "Parent\Params\L1"
				objPath.Variable(1, 2).Expression = "Parent\Params\L"
				objPath.Variable(2, 2).Expression = "Parent\Params\H - Parent\Params\H1"
				objPath.Variable(1, 3).Expression = "Parent\Params\L"
				objPath.Variable(2, 3).Expression = "Parent\Params\H"
				objPath.Variable(2, 4).Expression = "Parent\Params\H"
			End If
		End If
		
	End Sub
	
	Public Function CreateShapeDoorPanel(ByVal objParent As Object, ByVal dblH As Double, ByVal dblL As Double, ByVal dblS As Double) As Object
		Dim objHistory As Object = objParent.Components(IronCADCOMInterop.EyeShapeComponentTypes.triHistory).Item(1)
		Dim objShape As Object = objHistory.Shapes(IronCADCOMInterop.EyeShapeTypes.triExtrudeShape).Add
		Dim objExtrude As Object
        
		' The size box takes S, H, L in that order, and the shape and anchor start at the origin.
		Utils.InitializeSizebox(objShape, dblS, dblH, dblL)
		Utils.SetShapePosition(objShape, 0, 0, 0)
		Utils.SetShapeAnchorPosition(objShape, 0, 0, 0)
		
		'disegna il profilo
		objExtrude = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triProfile).Item(1)
		Dim objSub As Object = objExtrude.Profile
		Utils.SetShapePosition(objSub, 0, 0, 0)
		
		createPanelFlatProfile(objShape, dblH, dblL)
		
		'Ruota l'estrusione
		Utils.SetShapeRotation(objShape, 0.577, 0.577, 0.577, 240)
		
		Dim objSweep As Object = objShape.Components(IronCADCOMInterop.EyeShapeComponentTypes.triSweep).Item(1)
		objSweep.Variable(IronCADCOMInterop.EyeSolidComponentVariables.triActivatedEditHandles).Value = IronCADCOMInterop.EyeActivatedEditHandles.triNoEditHandles
		
		'Aggiorna i parametri della shape
		objShape.Update()
		' This runs after Update so the size box fits the rebuilt geometry.
		objShape.ResetSizeBox()
		
		CreateShapeDoorPanel = objShape
	End Function
	
End Module
