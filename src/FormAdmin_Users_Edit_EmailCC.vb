' Dialog for picking or typing one CC e-mail address. The caller sets m_EMAIL_ALL and m_szEmailCC
' before showing it, Load fills the combo box from them, each text change re-checks the address to
' enable OK, and closing with OK stores the trimmed text back in m_szEmailCC.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Public Class FormAdmin_Users_Edit_EmailCC
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_szEmailCC As System.String = String.Empty
    ''' <summary>
    ''' Must hold strings and not be Nothing before Load, because InitControls loops over it.
    ''' </summary>
    Public m_EMAIL_ALL As ArrayList = Nothing

    Private Sub FormAdmin_Users_Edit_EmailCC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitControls()

        UpdateUI()

    End Sub

    Private Sub InitControls()

        Dim s As String
        For Each s In m_EMAIL_ALL
            ComboBoxEMail.Items.Add(s)
        Next

        ComboBoxEMail.Text = m_szEmailCC

    End Sub

    Private Sub UpdateUI()

        If ComboBoxEMail.Text.Length = 0 Then
            btnOK.Enabled = False
            Return
        End If

        Dim r As Boolean = True

        m_szEmailCC = ComboBoxEMail.Text.Trim
        If m_szEmailCC.Length < 6 Then r = False
        ' IndexOf gives -1 when there is no "@", so this rejects a missing "@" and a leading one.
        If m_szEmailCC.IndexOf("@") <= 0 Then r = False
        ' A dot must follow the last "@": "jo@mail" has no dot (-1 ≤ 2), so OK stays disabled.
        If m_szEmailCC.LastIndexOf(".") <= m_szEmailCC.LastIndexOf("@") Then r = False
        btnOK.Enabled = r

    End Sub

    Private Sub FormAdmin_Users_Edit_EmailCC_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            m_szEmailCC = ComboBoxEMail.Text.Trim
        End If

    End Sub

    Private Sub ComboBoxEMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEMail.TextChanged

        UpdateUI()

    End Sub

End Class
