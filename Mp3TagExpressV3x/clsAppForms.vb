' Shared properties give any code one process-wide reference each to the main, tag override and
' progress forms. Each is Nothing until assigned. Setting a property only replaces the stored
' reference and does nothing to the form it held before.
Imports Mp3TagExpressV3x.MusicExplorer

Public Class clsAppForms
    Private Shared m_frmMainForm As frmMainForm
    Public Shared Property MainForm() As frmMainForm
        Get
            Return m_frmMainForm
        End Get
        Set(ByVal value As frmMainForm)
            m_frmMainForm = value
        End Set
    End Property

    Private Shared m_frmOverRideTags As frmOverRideTags
    Public Shared Property OverRideTagsForm() As frmOverRideTags
        Get
            Return m_frmOverRideTags
        End Get
        Set(ByVal value As frmOverRideTags)
            m_frmOverRideTags = value
        End Set
    End Property
    Private Shared m_frmProgress As frmProgress
    Public Shared Property ProgressForm() As frmProgress
        Get
            Return m_frmProgress
        End Get
        Set(ByVal value As frmProgress)
            m_frmProgress = value
        End Set
    End Property
End Class
