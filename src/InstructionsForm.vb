' Shows a help document in a window sized to the main window. On Shown it looks beside the
' executable for an RTF file, then a PDF, and shows the RTF in a read-only RichTextBox or the PDF
' in an embedded WebBrowser or external program. If neither file exists it shows a message.
' FormClosing disposes the controls.
Imports System.ComponentModel
Public Class InstructionsForm

    Private RichTextBox1 As RichTextBox
    Private WebBrowser1 As WebBrowser

    Private Sub InstructionsForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Set on every close, so a ShowDialog caller gets OK however the window was closed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        If Me.RichTextBox1 IsNot Nothing Then
            RichTextBox1.Dispose()
            RichTextBox1 = Nothing
        End If
        If Me.WebBrowser1 IsNot Nothing Then
            WebBrowser1.Dispose()
            WebBrowser1 = Nothing
        End If
    End Sub

    Private Sub InstructionsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .Top = frmMain.Top
            .Left = frmMain.Left
            .Width = frmMain.Width
            .Height = frmMain.Height
            .MinimizeBox = False
            .MaximizeBox = True
            .ControlBox = True
        End With
    End Sub

    Private Sub InstructionsForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The RTF check comes first, so when both files exist only the RTF is displayed.
        Dim docPath As String = Application.StartupPath & "\landador instructions.rtf"
        Dim pdfPath As String = Application.StartupPath & "\landador instructions.pdf"

        If IO.File.Exists(docPath) Then
            Me.RichTextBox1 = New RichTextBox
            With RichTextBox1
                .Dock = DockStyle.Fill
                .ReadOnly = True
            End With
            Me.Controls.Add(RichTextBox1)
            RichTextBox1.LoadFile(docPath)
        ElseIf IO.File.Exists(pdfPath) Then
            Me.WebBrowser1 = New WebBrowser
            ' With a browser major version below 8, Process.Start opens the PDF in its default
            ' program and this window closes at once.
            If Me.WebBrowser1.Version.Major < 8 Then
                Diagnostics.Process.Start(pdfPath)
                Me.Close()
            Else
                With WebBrowser1
                    .Dock = DockStyle.Fill
                    .Navigate(pdfPath)
                End With
                Me.Controls.Add(WebBrowser1)
            End If
        Else 'No instruction file exists
            MsgBox("LANDADOR instruction file is not available.", MsgBoxStyle.Information, "Show Instructions")
            Me.Hide()
        End If
    End Sub

End Class
