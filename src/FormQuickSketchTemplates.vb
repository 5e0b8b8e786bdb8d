' Shows a picker for sketch templates, which are PNG files kept in a QuickSketchTemplates folder
' under the user's local application data. It lists them with a preview and lets the user save,
' load or delete them. The caller hands in the current sketch through m_TemplateImage before
' showing the form. Saving writes a copy of that image. Loading replaces m_TemplateImage with a
' fresh bitmap and closes the form with DialogResult.OK. Each list item's Tag holds the full file
' path, and the load, delete and preview code all read the file through it.
Imports System.IO

Public Class FormQuickSketchTemplates
    ''' <summary>
    ''' Set by the caller before the form opens; Nothing disables saving. After a successful load it
    ''' holds a new bitmap that no file keeps locked.
    ''' </summary>
    Public m_TemplateImage As Image = Nothing
    ''' <summary>
    ''' Built once in LoadTemplates with no trailing backslash, so the save code adds one before the
    ''' file name.
    ''' </summary>
    Private m_szTemplateFolder As String

#Region " Form Events "


    Private Sub FormQuickSketchTemplates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitControls()

        Me.LoadTemplates()

        Me.UpdateUI()
    End Sub

    Private Sub FormQuickSketchTemplates_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

#End Region

#Region " Initialization & Setup "

    Private Sub InitControls()
        Me.ListView1.Columns.Add("Name", 120, HorizontalAlignment.Left)
        Me.ListView1.Columns.Add("Created", 120, HorizontalAlignment.Left)
    End Sub

    Private Sub LoadTemplates()
        Dim szFilename As String
        Dim aszFiles() As String

        Try
            ' Get all the sketch files
            Me.m_szTemplateFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            ' Adds a separator so the folder name is not glued onto the last part of the path.
            If Me.m_szTemplateFolder.EndsWith("\") = False Then
                Me.m_szTemplateFolder += "\"
            End If
            Me.m_szTemplateFolder += "QuickSketchTemplates"

            If Directory.Exists(Me.m_szTemplateFolder) = False Then
                Directory.CreateDirectory(Me.m_szTemplateFolder)
                ' A folder that was just created has no templates, so the list stays empty.
                Return
            End If

            aszFiles = Directory.GetFiles(Me.m_szTemplateFolder, "*.png")

            ' The list follows the sorted path order, which places names alphabetically because
            ' every file shares the same folder.
            If aszFiles.Length > 1 Then
                Array.Sort(aszFiles)
            End If

            For Each szFilename In aszFiles
                HELPER_LISTVIEW_ADD(szFilename)
            Next

            If Me.ListView1.Items.Count > 0 Then
                Me.ListView1.Items(0).Selected = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function HELPER_LISTVIEW_ADD(ByVal szFilename As String) As ListViewItem
        Dim img As Image = Nothing
        Dim item As ListViewItem = Nothing
        Dim fi As FileInfo = Nothing
        Dim szLabel As String

        Try
            ' Remove if it already exists
            For Each item In Me.ListView1.Items
                If String.Compare(CType(item.Tag, String), szFilename, True) = 0 Then
                    Me.ListView1.Items.Remove(item)
                    Exit For
                End If
            Next

            fi = New FileInfo(szFilename)
            ' The image is opened only to prove the file decodes; a bad file throws, so no row is
            ' added for it.
            img = Image.FromFile(szFilename)

            ' Takes the text after the last backslash and drops the last four characters, which is
            ' the ".png" extension: "C:\x\Roof.png" becomes "Roof.png" and then "Roof".
            szLabel = szFilename.Substring(szFilename.LastIndexOf("\") + 1)
            szLabel = szLabel.Substring(0, (szLabel.Length - 4))

            item = Me.ListView1.Items.Add(szLabel)
            item.SubItems.Add(fi.CreationTime.ToShortDateString() + " " + fi.CreationTime.ToShortTimeString)
            item.Tag = szFilename
            ' Disposing at once releases the lock that Image.FromFile holds on the file, so it can
            ' still be deleted or overwritten.
            img.Dispose()
            img = Nothing
        Catch ex As Exception
            If Not img Is Nothing Then
                img.Dispose()
            End If
        End Try

        HELPER_LISTVIEW_ADD = item
        Return HELPER_LISTVIEW_ADD
    End Function

    Private Sub UpdateUI()
        ' Loading, deleting and the preview all need exactly one selected row, because they read
        ' SelectedItems(0).
        Me.btnSaveSketchAsTemplate.Enabled = Not (Me.m_TemplateImage Is Nothing)
        Me.btnLoadTemplate.Enabled = (Me.ListView1.SelectedItems.Count = 1)
        Me.btnDeleteTemplate.Enabled = (Me.ListView1.SelectedItems.Count = 1)
        Me.PictureBox1.Visible = (Me.ListView1.SelectedItems.Count = 1)
    End Sub

#End Region

#Region " User Actions "

    Private Sub btnSaveSketchAsTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSketchAsTemplate.Click
        Dim item As ListViewItem
        Dim szTemplateName As String
        Dim szTemplateFile As String
        Dim img As Image

        szTemplateName = InputBox("Enter a name for the template.", "Save Template")
        ' InputBox returns an empty string when the user cancels, which is treated the same as
        ' leaving the name blank.
        If szTemplateName.Length = 0 Then
            Return
        End If
        szTemplateFile = Me.m_szTemplateFolder + "\" + szTemplateName + ".png"

        If System.IO.File.Exists(szTemplateFile) Then
            If MsgBox("A template with that name already exists.  Overwrite it?", (MsgBoxStyle.YesNo Or MsgBoxStyle.Question), "Confirm") = MsgBoxResult.No Then
                Return
            End If
        End If

        Try
            If System.IO.File.Exists(szTemplateFile) Then
                System.IO.File.Delete(szTemplateFile)
            End If

            ' Saves a clone so the caller's image is never disposed here.
            img = CType(Me.m_TemplateImage.Clone, Image)
            img.Save(szTemplateFile, System.Drawing.Imaging.ImageFormat.Png)
            img.Dispose()
            img = Nothing

            ' The helper replaces any existing row with this path. The new row is selected only
            ' when nothing else is selected, so an existing selection is kept.
            item = Me.HELPER_LISTVIEW_ADD(szTemplateFile)
            If Not item Is Nothing Then
                If ListView1.SelectedItems.Count = 0 Then
                    item.Selected = True
                End If
            End If
        Catch ex As Exception
            MsgBox("Error saving template:" + ControlChars.CrLf + ControlChars.CrLf + ex.Message, MsgBoxStyle.Exclamation, "Save Error")
        End Try

        Me.UpdateUI()
    End Sub

    Private Sub btnLoadTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadTemplate.Click
        Dim szTemplate As String
        Dim giSrc As Graphics

        ' Confirm we really want to do this
        If Not Me.m_TemplateImage Is Nothing Then
            If MsgBox("Load template image and discard current image?", (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question), "Confirm") = MsgBoxResult.Cancel Then
                Return
            End If
        End If

        Dim img As Image                ' current source image
        Dim img2 As Bitmap              ' destination image

        ' Get the template item selected
        szTemplate = CType(Me.ListView1.SelectedItems(0).Tag, String)
        ' Image.FromFile keeps the file locked until the image is disposed. Copying into a new
        ' bitmap and then disposing the source lets the template file be deleted or overwritten
        ' later.
        img = Image.FromFile(szTemplate)
        img2 = New Bitmap(img, img.Width, img.Height)

        ' Copy to a separate instance for sketching
        giSrc = Graphics.FromImage(img2)
        giSrc.DrawImage(img, 0, 0)
        giSrc.Dispose()
        img.Dispose()
        img = Nothing

        ' The caller reads this after the form closes with DialogResult.OK.
        Me.m_TemplateImage = img2

        ' Close the dialog
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnDeleteTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTemplate.Click
        Dim item As ListViewItem
        Dim szTemplate As String
        Dim szTemplateFile As String

        ' Safe to index because the button is enabled only when exactly one row is selected.
        item = Me.ListView1.SelectedItems(0)

        szTemplate = item.Text
        szTemplateFile = DirectCast(item.Tag, String)

        If MsgBox("Delete template '" + szTemplate + "'?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
            Return
        End If

        Try
            ' The row is removed only after the file is deleted, so a failed delete leaves the
            ' list unchanged.
            System.IO.File.Delete(szTemplateFile)

            Me.ListView1.Items.Remove(item)
        Catch ex As Exception
            MsgBox("Failed to remove template:" + ControlChars.CrLf + ControlChars.CrLf + ex.Message, MsgBoxStyle.Exclamation, "Error")
        End Try

        Me.UpdateUI()
    End Sub

#End Region

#Region " Form List Events "

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim szFilename As String

        ' Also fires when the selection is cleared; in that case no preview loads and UpdateUI
        ' hides the picture box.
        If Me.ListView1.SelectedItems.Count = 1 Then
            szFilename = DirectCast(Me.ListView1.SelectedItems(0).Tag, String)
            Me.LoadPreview(szFilename)
        End If

        Me.UpdateUI()
    End Sub

    Public Function GenerateThumbnail(ByVal original As Image, ByVal nWidth As Integer, ByVal nHeight As Integer) As Image
        Dim g2 As Graphics
        ' Stretches to exactly nWidth by nHeight without keeping the aspect ratio, so an 800x600
        ' image shown in a 200x200 box looks squashed. The caller owns the returned bitmap.
        Dim bmp As New Bitmap(original, nWidth, nHeight)

        g2 = Graphics.FromImage(bmp)
        g2.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
        g2.DrawImage(original, New Rectangle(0, 0, nWidth, nHeight), 0, 0, original.Width, original.Height, GraphicsUnit.Pixel)
        g2.Dispose()

        Return bmp
    End Function

    Private Sub LoadPreview(ByVal szFilename As String)
        Dim img As Image

        img = Image.FromFile(szFilename)
        Dim imgOld As Image = Me.PictureBox1.BackgroundImage
        ' The new thumbnail is assigned before the old one is disposed, so the picture box never
        ' holds a disposed image.
        Me.PictureBox1.BackgroundImage = GenerateThumbnail(img, Me.PictureBox1.Width, Me.PictureBox1.Height)
        If Not imgOld Is Nothing Then imgOld.Dispose()
        ' Disposing the full-size image releases its file lock; only the thumbnail is kept.
        img.Dispose()
    End Sub

    Private Sub ListView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListView1.KeyPress
        If e.KeyChar = ControlChars.Cr AndAlso Me.ListView1.SelectedItems.Count = 1 Then
            ' Pressing Enter on a single selected row runs the same path as the Load button,
            ' including the discard confirmation.
            Me.btnLoadTemplate_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

End Class
