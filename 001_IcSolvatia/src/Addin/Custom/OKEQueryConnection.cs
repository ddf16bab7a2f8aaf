namespace IcSolvatia.Addin.Custom
{
    // The halves of the command classes that hold their connection to the panel library.
    partial class ConvertToPanel
    {
        private OKEQuery.OKEQuery m_OKEQuery;
    }

    partial class Drilling
    {
        private OKEQuery.OKEQuery m_OKEQuery;
    }

    partial class ExportCam
    {
        private OKEQuery.OKEQuery m_OKEQuery;
    }

    partial class Library
    {
        private OKEQuery.OKEQuery m_OKEQuery;
    }

    partial class PanelManager
    {
        private OKEQuery.OKEQuery m_OKEQuery;
    }
}
