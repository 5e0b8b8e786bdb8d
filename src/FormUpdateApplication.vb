''' <summary>
''' On load, shows the running and server application versions and relabels the cancel button "Skip"
''' when no update is required.
''' </summary>
Public Class FormUpdateApplication
    ''' <summary>
    ''' Must be assigned before the form loads, because the Load handler reads it without a Nothing
    ''' check.
    ''' </summary>
    Public m_AppData As AppData = Nothing

    Private Sub FormUpdateApplication_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.label_ThisVersion.Text = m_AppData.m_STARTUP_INFO.ApplicationVersion
        Me.label_NewVersion.Text = m_AppData.m_STARTUP_INFO.ApplicationVersionOnServer
        If Not m_AppData.UpdateRequired Then
            btnCancel.Text = "Skip"
        End If
    End Sub
End Class
