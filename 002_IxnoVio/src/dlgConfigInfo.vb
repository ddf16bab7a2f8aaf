' Form showing a stored configuration in three tabbed grids (panel, covers, borders). Set ConfigID
' before the form loads: Load restores the saved screen position, rebuilds each grid as a
' read-only 3-column, 30-row table and hands the form and the ID to
' DataUtils.DisplayConfiguration. ICBaseApp supplies the IronCAD frame used by SetDialogPosition.
Imports System.Windows.Forms

Public Class dlgConfigInfo
    ''' <summary>
    ''' Holds the value given through ConfigID. It stays 0 if the property is never set.
    ''' </summary>
    Private m_lIDConfig As Long
    Private m_cIZBaseApp As interop.ICApiIronCAD.IZBaseApp

    Public Sub New()
        ' Runs before InitializeComponent, so whatever it sets is already in place when the
        ' designer code builds the controls.
        Utils.setActiveLanguage()
        InitializeComponent()
    End Sub

    Public WriteOnly Property ICBaseApp() As interop.ICApiIronCAD.IZBaseApp
        Set(ByVal value As interop.ICApiIronCAD.IZBaseApp)
            m_cIZBaseApp = value
        End Set
    End Property

    Public WriteOnly Property ConfigID() As Long
        Set(ByVal value As Long)
            m_lIDConfig = value
        End Set
    End Property

    ''' <summary>
    ''' Only the top-left corner is tested. Each axis is recentred independently when that corner
    ''' falls outside the frame. For example, with l=0, r=1000, Width=400 and Left=1200, Left
    ''' becomes 500-200=300.
    ''' </summary>
    Private Sub SetDialogPosition()
        ' Centra il dialogo rispetto alla finestra 3D di IronCAD.
        Try
            Dim oFrame As interop.ICApiIronCAD.IZFrame = m_cIZBaseApp.Frame
            Dim l, r, b, t As Integer

            ' The four values come back through ByRef arguments in left, top, right, bottom order.
            oFrame.GetWindowRect(l, t, r, b)

            Dim fx As Integer = Me.Left
            Dim fy As Integer = Me.Top

            If fx < l Or fx > r Then
                ' The Double result is rounded to Integer on assignment.
                fx = (l + r) / 2# - Me.Width / 2#
            End If
            If fy > b Or fy < t Then
                fy = (b + t) / 2# - Me.Height / 2#
            End If
            Me.Left = fx
            Me.Top = fy
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ConfigInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Aggiusto le dimensioni delle immagini a seconda della risoluzione del monitor
        HighDpiHelper.AdjustControlImagesDpiScale(Me)

        ' Restores the position saved under the Dialog section, defaulting to the current one. Val
        ' turns a non-numeric stored value into 0.
        Me.Top = Val(GetSetting("JalsarioEng-Panel", "Dialog", "Top", Me.Top))
        Me.Left = Val(GetSetting("JalsarioEng-Panel", "Dialog", "Left", Me.Left))
        Me.TabTypes.Tabs(0).Text = My.Resources.SN_TAB_PANEL
        Me.TabTypes.Tabs(1).Text = My.Resources.SN_TAB_COVERS
        Me.TabTypes.Tabs(2).Text = My.Resources.SN_TAB_BORDERS

        With Me.GridPanel
            ' ReadOnly overrides EditOnEnter, so cells only display data.
            .ReadOnly = True
            ' Clearing and then setting ColumnCount rebuilds three plain text columns, discarding
            ' any designer-defined ones.
            .Columns.Clear()
            .ColumnCount = 3
            .ColumnHeadersVisible = False
            .RowHeadersVisible = True
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .RowHeadersWidth = 22

            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = False
            .AllowUserToAddRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .EditMode = DataGridViewEditMode.EditOnEnter

            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            .Rows.Clear()
            ' With AllowUserToAddRows off there is no extra new row, so the grid holds exactly 30
            ' empty rows to be filled later.
            .Rows.Add(30)

            ' Removes the selection the grid gives its first cell by default.
            .ClearSelection()
            .Refresh()
        End With

        With Me.GridCovers
            .ReadOnly = True
            .Columns.Clear()
            .ColumnCount = 3
            ' Unlike GridPanel, the middle column here gets a WhiteSmoke background.
            .Columns(1).DefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersVisible = False
            .RowHeadersVisible = True
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .RowHeadersWidth = 22

            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = False
            .AllowUserToAddRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .EditMode = DataGridViewEditMode.EditOnEnter


            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            .Rows.Clear()
            .Rows.Add(30)

            .ClearSelection()
            .Refresh()
        End With

        With Me.GridBorders
            .ReadOnly = True
            .Columns.Clear()
            .ColumnCount = 3
            ' Same middle-column shading as GridCovers.
            .Columns(1).DefaultCellStyle.BackColor = Color.WhiteSmoke
            .ColumnHeadersVisible = False
            .RowHeadersVisible = True
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .RowHeadersWidth = 22

            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = True
            .AllowUserToResizeRows = False
            .AllowUserToAddRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .EditMode = DataGridViewEditMode.EditOnEnter


            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            .Rows.Clear()
            .Rows.Add(30)

            .ClearSelection()
            .Refresh()
        End With

        ' Called last, so it receives the grids already rebuilt as 3 columns by 30 rows.
        DataUtils.DisplayConfiguration(m_lIDConfig, Me)

    End Sub
End Class
