Imports interop.ICApiIronCAD

' What the callers set on the panel dialog before showing it: host, edit mode and the panel.
Partial Public Class dlgPanel

    ''' <summary>
    ''' Write-only, like the other setters here: the dialog reads the stored field itself, so
    ''' callers must set these before showing it.
    ''' </summary>
    Public WriteOnly Property ICBaseApp() As IZBaseApp
        Set(ByVal value As IZBaseApp)
            m_cIZBaseApp = value
        End Set
    End Property

    Public WriteOnly Property OnEdit() As Boolean
        Set(ByVal value As Boolean)
            m_bOnEdit = value
        End Set
    End Property

    Public WriteOnly Property OnEditByCabinet() As Boolean
        Set(ByVal value As Boolean)
            m_OnEditByCabinet = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the same m_cPanel field as GARDENIAPanel, so the panel the dialog uses is whichever
    ''' of the two was set last.
    ''' </summary>
    Public WriteOnly Property OKEPanel() As Pannello
        Set(ByVal value As Pannello)
            m_cPanel = value
        End Set
    End Property

    Public WriteOnly Property GARDENIAPanel() As Pannello
        Set(ByVal value As Pannello)
            m_cPanel = value
        End Set
    End Property

End Class
