Imports interop.ICApiIronCAD

' What the callers set on the generic panel dialog before showing it: host, edit mode and the panel.
Partial Public Class dlgGeneric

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

    Public WriteOnly Property OKEPanel() As Generic
        Set(ByVal value As Generic)
            m_cPanel = value
        End Set
    End Property

    Public WriteOnly Property GARDENIAPanel() As Generic
        Set(ByVal value As Generic)
            m_cPanel = value
        End Set
    End Property

End Class
