Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports interop.ICApiIronCAD
Imports IronCADCOMInterop
Imports JalsarioMain
Imports GARDENIASafeLib

Partial Public Class Pannello

#Region "Class Instance Management"


#End Region

#Region "Methods"


	''' <summary>
	''' When a new material is applied with the HTML5 panel or the drag&drop
	''' </summary>
	''' <param name="pDragDropHook"></param>
	''' <remarks></remarks>
	Public Sub OnDragDropChangeMaterialToSelection(ByVal pDragDropHook As Object)
		' The page is kept in a field because ChangeCoverReferenceToPanels,
		' ChangeBorderReferenceToPanels and ChangeMaterialToPanels convert elements with it, so
		' they depend on this handler having run first.
		m_objPage = pDragDropHook.Page

		Const iFeatureValue As Integer = 10
		Dim bResult As Boolean

		' The licence file in the application folder is tried first; when it passes, the hardware
		' key is never queried.
		If My.Computer.FileSystem.FileExists(Utils.GetAppFolder() & "\JalsarioEng.lic") Then
			Dim oJalsarioLic As New JalsarioLic
			Dim retVal As Long = 0
			Dim lCSN As Long = 0

			oJalsarioLic.SilentMode = False
			retVal = oJalsarioLic.verifyGARDENIALicense(Utils.GetAppFolder() & "\JalsarioEng.lic", "", lCSN)
			' The file is accepted only when the returned value minus the serial written back into
			' lCSN equals this fixed constant; any other result is a failure.
			If retVal - lCSN = 90929500 Then
				bResult = True
			Else
				bResult = False
			End If

			oJalsarioLic = Nothing

			If bResult = False Then
				MessageBox.Show("LicenseFile is not valid !" & Chr(13) & Chr(10) & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End If

		End If

		' Reached when there is no licence file or it was rejected; bResult is still False here,
		' because a Boolean starts as False.
		If bResult = False Then
			Dim objSafeLib As SafeLib
			objSafeLib = New SafeLib(Utils.GetAppFolder() & "\Bin\")


			' When the key holds this feature, the file is not checked again.
			If objSafeLib.verifyLicensedFeature(iFeatureValue) = False Then
				'Verify if there is an hardware key connected to the system
				If objSafeLib.IsKeyNotConnected = True Then
					Dim oJalsarioLic As New JalsarioLic
					Dim retVal As Long = 0
					Dim lCSN As Long = 0

					oJalsarioLic.SilentMode = False
					retVal = oJalsarioLic.verifyGARDENIALicense(Utils.GetAppFolder() & "\JalsarioEng.lic", "", lCSN)
					If retVal - lCSN = 90929500 Then
						bResult = True
					Else
						bResult = False
					End If

					oJalsarioLic = Nothing

					If bResult = False Then
						MessageBox.Show("License not found !" & Chr(13) & Chr(10) & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
					End If
				Else
					'Error on connected HWKey
					Dim lblDebug As String = objSafeLib.GetReportStatus
					' A key that is connected but lacks the feature is reported with its status
					' text and never falls back to the licence file.
					MessageBox.Show("Error reading the HWKey !" & Chr(13) & Chr(10) & lblDebug & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Please contact the Technical Support", "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Error)
					bResult = False
				End If
			Else
				bResult = True
			End If
		End If

		' Everything below runs only after one of the licence paths succeeded.
		If bResult Then ChangeMaterialToSelection(pDragDropHook)
	End Sub

	''' <summary>
	''' The material change of the selected panels, once the licence is checked.
	''' </summary>
	Friend Sub ChangeMaterialToSelection(ByVal pDragDropHook As Object)
		m_objPage = pDragDropHook.Page
			Dim objApp As Object = pDragDropHook.application
			Dim objIcadApp As Interop.ICApiIronCAD.IZBaseApp = Nothing
			' The host may expose either ZIronCADApp or ZInovateApp; each lookup is wrapped so a
			' missing property leaves objIcadApp as Nothing instead of aborting.
			Try
				objIcadApp = objApp.ZIronCADApp
			Catch ex As Exception
			End Try
			Try
				If objIcadApp Is Nothing Then
					objIcadApp = objApp.ZInovateApp
				End If
			Catch ex As Exception
			End Try

			Dim sodSod As IZSceneDoc = objIcadApp.ActiveDoc

			Dim cIZElements As Object
			Dim i As Integer

			'Get the list of selected element in Icad
			cIZElements = sodSod.SelectionMgr.GetSelectedElements

			If cIZElements.length > 0 Then
				'Starts by deselected all element that is not a panel
				For i = cIZElements.length - 1 To 0 Step -1
					Dim oTS As Object = Utils.XformIZElementToTShape(m_objPage, cIZElements(i))

					If oTS IsNot Nothing Then
						If (Utils.IsShapeAPanel(oTS.instanceshape) = False And Utils.IsShapeAGenericPanel(oTS.instanceshape) = False) And oTS.instanceshape.type <> EyeShapeTypes.triGroupShape Then
							sodSod.SelectionMgr.RemoveElementFromSelection(cIZElements(i))
						End If
					Else
						sodSod.SelectionMgr.RemoveElementFromSelection(cIZElements(i))
					End If
				Next i
				'If there are still element selected, show panel informations
				cIZElements = sodSod.SelectionMgr.GetSelectedElements

				' The selection is read again so the count covers only what survived the filter.
				If cIZElements.length > 0 Then
					Dim oNewDialog As dlgMaterialChange

					'Open the dialog where we can change the material
					Dim oDlgBomMatSetting As Object
					' The default of 1 shows the settings dialog unless the stored value is 0; Val
					' turns a non-numeric value into 0.
					oDlgBomMatSetting = GetSetting("JalsarioEng-BOMMaterialSetting", "Dialog", "ShowDialog", 1)
					If Val(oDlgBomMatSetting) <> 0 Then
						Dim dlgNewDialog As New dlgMaterialSettings()
						dlgNewDialog.ShowDialog()
					End If

					' Only the first selected element supplies the attributes shown in the dialog;
					' for an assembly, the first part found inside it is used.
					Dim oIZElement As IZElement = cIZElements(0)
					If oIZElement.Type = eZElementType.Z_ELEMENT_PART Then
						GetPanelAttributes(oIZElement)
					Else
						Dim oPart As Interop.ICApiIronCAD.IZElement
						oPart = GetFirstSelectedPanel(oIZElement)
						GetPanelAttributes(oPart)
					End If

					oNewDialog = New dlgMaterialChange
					' The host window handle is wrapped so the dialog opens modal to the CAD
					' window.
					Dim hwnd As Integer = objApp.hwnd
					Dim win32Wrapper As Win32HWNDWrapper = New Win32HWNDWrapper(hwnd)

					oNewDialog.GARDENIAPanel = Me
					oNewDialog.ICBaseApp = objIcadApp
					oNewDialog.ShowDialog(win32Wrapper)


				Else
					MessageBox.Show(My.Resources.SN_BADSELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			Else
				MessageBox.Show(My.Resources.SN_NOSELECTION, "Jalsario", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
	End Sub

	''' <summary>
	''' Function that returns the first pannel element found in an assembly
	''' </summary>
	''' <param name="cIZAssElm"></param>
	''' <returns></returns>
	Private Function GetFirstSelectedPanel(cIZAssElm As IZElement) As IZElement
		Dim cPartFound As IZElement
		' Depth-first search in child order: a sub-assembly listed before a part is searched
		' first. Any part is returned without a panel check, and Nothing comes back when there is
		' no part or the children cannot be read.
		Try
			Dim cIZElements As Object
			cIZElements = cIZAssElm.GetChildren
			For i As Integer = 0 To cIZElements.length - 1
				Dim cIZElement As IZElement = cIZElements(i)
				If cIZElement.Type = eZElementType.Z_ELEMENT_ASSEMBLY Then
					cPartFound = GetFirstSelectedPanel(cIZElement)
					' A sub-assembly without parts does not end the search; the loop goes on to
					' the next child.
					If Not cPartFound Is Nothing Then Return cPartFound
				ElseIf cIZElement.Type = eZElementType.Z_ELEMENT_PART Then
					Return cIZElement
				End If
			Next

		Catch ex As Exception

		End Try
		Return Nothing
	End Function


	''' <summary>
	''' When a new cover pority is dragged and dropped to a specific panel 
	''' </summary>
	''' <param name="cElmList">List of the panels impacted by the change</param>
	''' <param name="iCoverIdx">ID of the cover that we want that our panels refer to</param>
	''' <remarks></remarks>
	Public Sub ChangeCoverReferenceToPanels(ByVal cElmList As List(Of IZElement), ByVal iCoverIdx As Integer)
		Dim i As Integer

		' Failures are swallowed per element so one bad element does not stop the rest; elements
		' that are neither kind of panel are left untouched.
		Try
			'We must change the Material of all panel in the list
			For i = 0 To cElmList.Count - 1
				Dim IZElement As IZElement = cElmList.Item(i)
				Dim oShape As Object = Utils.XformIZElementToTShape(m_objPage, IZElement)

				Try
					'If the shape is a panel
					If Utils.IsShapeAPanel(oShape.instanceshape) Then
						Dim cAttrMgr As IZAttributeMgr
						Dim cAttrSet As IZAttributeSet = Nothing

						Try
							'We get the attribute
							cAttrMgr = IZElement.AttributeMgr
							Try
								' A failed lookup is treated as a missing set, which is then
								' created below.
								cAttrSet = cAttrMgr.GetAttributeSet("GARDENIAPanello")
							Catch ex As Exception 
							End Try

							If cAttrSet Is Nothing Then cAttrSet = cAttrMgr.CreateAttributeSet("GARDENIAPanello")

							If Not cAttrSet Is Nothing Then
								'We save the change into the attribute node
								SetAttrib(cAttrSet, "IDCoverRef", iCoverIdx)
							End If
						Catch ex As Exception
						End Try

					ElseIf Utils.IsShapeAGenericPanel(oShape.instanceshape) Then
						Dim cAttrMgr As IZAttributeMgr
						Dim cAttrSet As IZAttributeSet = Nothing

						Try
							'We get the attribute
							cAttrMgr = IZElement.AttributeMgr
							Try
								' Generic panels keep their data under a separate attribute set
								' name.
								cAttrSet = cAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
							Catch ex As Exception
							End Try

							If cAttrSet Is Nothing Then cAttrSet = cAttrMgr.CreateAttributeSet("GARDENIAPanelloGeneric")

							If Not cAttrSet Is Nothing Then
								'We save the change into the attribute node
								SetAttrib(cAttrSet, "IDCoverRef", iCoverIdx)
							End If
						Catch ex As Exception
						End Try
					End If
				Catch ex As Exception
				End Try
			Next i

		Catch ex As Exception
		End Try
	End Sub


	''' <summary>
	''' When a new border reference is draggged and dropped to a specific panel 
	''' </summary>
	''' <param name="cElmList">List of panel that we want to change</param>
	''' <param name="iBorderIdx">ID of the border that we want that our panels refer to</param>
	''' <remarks></remarks>
	Public Sub ChangeBorderReferenceToPanels(ByVal cElmList As List(Of IZElement), ByVal iBorderIdx As Integer)
		Dim i As Integer

		' Same pattern as the cover change, writing IDBorderRef instead.
		Try
			'We must change the Material of all panel in the list
			For i = 0 To cElmList.Count - 1
				Dim IZElement As IZElement = cElmList.Item(i)
				Dim oShape As Object = Utils.XformIZElementToTShape(m_objPage, IZElement)

				Try
					'If the shape is a panel
					If Utils.IsShapeAPanel(oShape.instanceshape) Then
						Dim cAttrMgr As IZAttributeMgr
						Dim cAttrSet As IZAttributeSet = Nothing

						Try
							'We get the attribute
							cAttrMgr = IZElement.AttributeMgr
							Try
								cAttrSet = cAttrMgr.GetAttributeSet("GARDENIAPanello")
							Catch ex As Exception

							End Try

							If cAttrSet Is Nothing Then cAttrSet = cAttrMgr.CreateAttributeSet("GARDENIAPanello")

							If Not cAttrSet Is Nothing Then
								'We save the change into the attribute node
								SetAttrib(cAttrSet, "IDBorderRef", iBorderIdx)
							End If
						Catch ex As Exception
						End Try

					ElseIf Utils.IsShapeAGenericPanel(oShape.instanceshape) Then
						Dim cAttrMgr As IZAttributeMgr
						Dim cAttrSet As IZAttributeSet = Nothing

						Try
							'We get the attribute
							cAttrMgr = IZElement.AttributeMgr
							Try
								cAttrSet = cAttrMgr.GetAttributeSet("GARDENIAPanelloGeneric")
							Catch ex As Exception

							End Try

							If cAttrSet Is Nothing Then cAttrSet = cAttrMgr.CreateAttributeSet("GARDENIAPanelloGeneric")

							If Not cAttrSet Is Nothing Then
								'We save the change into the attribute node
								SetAttrib(cAttrSet, "IDBorderRef", iBorderIdx)
							End If
						Catch ex As Exception
						End Try
					End If
				Catch ex As Exception
				End Try
			Next i

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' When a new material is drag and drop to a specific panel using the Browse function
	''' </summary>
	''' <param name="cElmList">List of panels that will be impacted by the change</param>
	''' <param name="strCategory">new material category</param>
	''' <param name="strMaterial">new material definition</param>
	''' <param name="strMaterialType">new material type definition</param>
	''' <param name="dblThickness">thickness value</param>
	''' <param name="bApplyThickness">Boolean that indicates if we must change the panel thickness</param>
	''' <param name="igrainMode">Grain direction</param>
	''' <remarks></remarks>
	Public Sub ChangeMaterialToPanels(ByVal cElmList As List(Of IZElement), ByVal strCategory As String, ByVal strMaterial As String, ByVal strMaterialType As String, ByVal dblThickness As Double, ByVal bApplyThickness As Boolean, ByVal iGrainMode As Integer, ByVal iIDConfig As Long)
		Dim i As Integer

		Try
			'We must change the Material of all panel in the list
			For i = 0 To cElmList.Count - 1
				Dim IZElement As IZElement = cElmList.Item(i)
				Dim oShape As Object = Utils.XformIZElementToTShape(m_objPage, IZElement)

				Try
					'If the shape is a panel
					If Utils.IsShapeAPanel(oShape.instanceshape) Then
						Dim iGrainDirMode As Integer
						Dim cGARDENIAPanel As New Pannello(IZElement, oShape.instanceshape)
						' Cover and border data are loaded first so updateDisplayOfTexture can
						' refresh them afterwards.
						cGARDENIAPanel.GetCoverBordersInfo()

						' A positive configuration id replaces the explicit material, type and
						' thickness; the grain it gives is kept for grain mode 0.
						If iIDConfig > 0 Then
							cGARDENIAPanel.ApplyConfiguration(iIDConfig)
							iGrainDirMode = cGARDENIAPanel.GrainDirection
						Else
							cGARDENIAPanel.Materiale = strMaterial
							cGARDENIAPanel.MaterialType = strMaterialType

							iGrainDirMode = cGARDENIAPanel.GrainDirection
							' Thickness is written only when requested and when it differs from
							' the current value.
							If bApplyThickness = True Then
								If dblThickness <> cGARDENIAPanel.S Then
									cGARDENIAPanel.S = dblThickness
								End If

							End If
						End If

						'We populate the information related to the material
						Dim cNewGARDENIAPanel As New Pannello
						' A blank panel is filled from the material data so its values can be
						' copied selectively; for any category whose overwrite setting is 0, the
						' target keeps its own values.
						cNewGARDENIAPanel.Materiale = strMaterial
						cNewGARDENIAPanel.MaterialType = strMaterialType

						' When the material lookup fails nothing else changes, but the panel is
						' still terminated below.
						If DataUtils.populatePanelInformations(strCategory, strMaterial, cNewGARDENIAPanel) = True Then
							cGARDENIAPanel.MaterialCategory = strCategory

							'BomInfo
							If Not Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "BOMInfo", 1)) = 0 Then
								cGARDENIAPanel.CodeExpression = cNewGARDENIAPanel.CodeExpression
								cGARDENIAPanel.DescrExpression = cNewGARDENIAPanel.DescrExpression
							End If

							'Discard
							If Not Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "Discard", 1)) = 0 Then
								cGARDENIAPanel.Discard = cNewGARDENIAPanel.Discard
							End If

							'GrainDir
							If Not Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "GrainDir", 1)) = 0 Then
								' Mode 0 keeps the grain the panel had before the change; values
								' outside 0 to 4 leave the grain as it is.
								Select Case iGrainMode
									Case 0 'Panel
										cGARDENIAPanel.GrainDirection = iGrainDirMode
									Case 1 'Default
										cGARDENIAPanel.GrainDirection = cNewGARDENIAPanel.GrainDirection
									Case 2 'Horizontal
										cGARDENIAPanel.GrainDirection = eGrainDirection.Horizontal
									Case 3 'Vertical
										cGARDENIAPanel.GrainDirection = eGrainDirection.Vertical
									Case 4 'Depth
										cGARDENIAPanel.GrainDirection = eGrainDirection.Depth
								End Select
							End If

							'OverDimension
							If Not Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "OverDim", 1)) = 0 Then
								cGARDENIAPanel.OverdimOptionH = cNewGARDENIAPanel.OverdimOptionH
								cGARDENIAPanel.OverdimOptionL = cNewGARDENIAPanel.OverdimOptionL
								cGARDENIAPanel.OverdimOptionS = cNewGARDENIAPanel.OverdimOptionS
								cGARDENIAPanel.OverdimValueH = cNewGARDENIAPanel.OverdimValueH
								cGARDENIAPanel.OverdimValueL = cNewGARDENIAPanel.OverdimValueL
								cGARDENIAPanel.OverdimValueS = cNewGARDENIAPanel.OverdimValueS
							End If

							'Price
							If Not Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "Price", 1)) = 0 Then
								cGARDENIAPanel.UnitPrice = cNewGARDENIAPanel.UnitPrice
							End If

							'Unit of measure
							If Not Val(GetSetting("JalsarioEng-BOMMaterialSetting", "Overwrite", "UOM", 1)) = 0 Then
								cGARDENIAPanel.UnitOfMeasure = cNewGARDENIAPanel.UnitOfMeasure
							End If

							' Texture and density are copied whatever the overwrite settings say.
							cGARDENIAPanel.Texture = cNewGARDENIAPanel.Texture
							cGARDENIAPanel.IDConfiguration = 0

							cGARDENIAPanel.ApplyTexture = cGARDENIAPanel.ApplyTexture

							cGARDENIAPanel.Density = cNewGARDENIAPanel.Density

							'We update the panel information
							cGARDENIAPanel.UpdatePanelInformations()

							' Runs after UpdatePanelInformations, once the new values are stored.
							updateDisplayOfTexture(cGARDENIAPanel)

						End If

						' Called whether or not the material lookup succeeded.
						cGARDENIAPanel.TerminateClass(False)

					ElseIf Utils.IsShapeAGenericPanel(oShape.instanceshape) Then
						Dim cGenericPanel As New Generic(IZElement, oShape.instanceshape)
						cGenericPanel.Materiale = strMaterial
						cGenericPanel.MaterialType = strMaterialType

						' Generic panels receive only the material data; overwrite settings and
						' grain modes do not apply to them.
						If DataUtils.populatePanelInformations(strCategory, strMaterial, cGenericPanel) = True Then
							cGenericPanel.MaterialCategory = strCategory

							cGenericPanel.UpdatePanelInformations()

							' The graphics dirty flag is set so the host redraws the element.
							cGenericPanel.PanelIZElement.SetDirtyFlag(eZDirtyFlag.Z_DIRTY_GRAPHICS)
						End If

					End If
				Catch ex As Exception
				End Try
			Next i

		Catch ex As Exception
		End Try
	End Sub


	''' <summary>
	''' Function used to update the coverings textures and borders textures
	''' </summary>
	''' <param name="cPanel"></param>
	''' <remarks></remarks>
	Private Sub updateDisplayOfTexture(cPanel As Pannello)
		' Cover entries 0 and 1 are refreshed before the borders, then the shape is updated; any
		' exception silently skips the remaining steps.
		Try
			cPanel(0).SetCoverInformation()
			cPanel(1).SetCoverInformation()

			For i As Integer = 0 To cPanel.BordersCount - 2
				cPanel.Borders(i).SetBorderInformation()
			Next

			cPanel.IShapePanel.update()
		Catch ex As Exception
		End Try
	End Sub

#End Region

End Class
