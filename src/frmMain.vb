Public Class frmMain
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim CmdArg As String
        Dim dataFile As String = String.Empty

        'When user double clicks on a .MNBA file, windows will 
        'start LANDADOR and pass a command line argument  that is the .MNBA file path.
        'Parse the command line argument that is /DATA="comand-arg"

        For Each CmdArg In My.Application.CommandLineArgs
            ' The switch is matched without regard to case, and the last matching argument wins.
            ' /DATA=C:\farm.mnba gives C:\farm.mnba, everything after the 6-character prefix.
            If CmdArg.ToLower.StartsWith("/data=") Then
                dataFile = CmdArg.Substring(6, CmdArg.Length - 6)
            End If
        Next

        'if the file name is valid, save it.
        If String.IsNullOrEmpty(dataFile) = False Then
            ' Only a path that exists is kept. Otherwise _datapath stays Nothing.
            If IO.File.Exists(dataFile) Then
                _datapath = dataFile
            End If
        End If

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' In batch mode with changes, the user is asked once. Exit Sub then skips the general
        ' prompt and My.Settings.Save.
        If Me.frmControlPanel.HasAnythingChanged And Me.frmControlPanel._BatchOperation = True Then
            'here we demand that the reports must be produced.
            If (MsgBox("Are you sure you want to exit?" & vbCrLf & vbCrLf & _
            "Data has been changed and reports will not be generated, use the Exit menu item to exit and produce the reports.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "LANDADOR Exit Validation") = MsgBoxResult.No) Then
                e.Cancel = True
            Else
                e.Cancel = False
            End If
            Exit Sub
        End If

        ' The control panel is always one MDI child, so more than one means another form is open.
        If Me.MdiChildren.Count > 1 Or Me.frmControlPanel.HasAnythingChanged Then
            If (MsgBox("Are you sure you want to exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "LANDADOR Exit Validation") = MsgBoxResult.No) Then
                e.Cancel = True
            Else
                e.Cancel = False
            End If
        End If

        ' Settings are saved even when the close was cancelled above.
        My.Settings.Save()

    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The panel is created here, after the constructor has run. FormClosing depends on this
        ' instance.
        frmControlPanel = New frmControlPanel
        Me.frmControlPanel.BatchFile = _datapath
        ' Reload discards any unsaved in-memory setting changes before the panel is shown.
        My.Settings.Reload()
        With frmControlPanel
            .MdiParent = Me
            .Dock = DockStyle.Fill
            .StartPosition = FormStartPosition.CenterParent
            .Show()
        End With
    End Sub

    Public WithEvents frmControlPanel As frmControlPanel
    'when LANDADOR starts via Windows Double Click on the .MNBA will pass the file name as an attribute
    'This file name to bve passed to frmControlPanle to open the file.
    Public _datapath As String = Nothing
End Class
