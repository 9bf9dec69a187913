Imports System.ComponentModel
Imports System.IO

Public Class FormExport

    ''' <summary>
    ''' Holds either export kind behind one base type. Its Progress and Completed events drive the
    ''' progress bar and the dialog result.
    ''' </summary>
    Private WithEvents _export As BLL.ExportBase

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal objProject As BLL.Project, ByVal bStory As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' When bStory is true, a story export is built; otherwise a plain export is built. The
        ' handlers below work the same for either kind.
        If bStory = True Then
            _export = New BLL.ExportStory(objProject)
        Else
            _export = New BLL.Export(objProject)
        End If
        ' A maximum of 100 matches the percent values. For example, a progress of 42.7 becomes
        ' CInt 43, which fills the bar to 43 and reads "Exporting 43%".
        Me.ProgBar.Maximum = 100

        Me.Text = $"Exporting {objProject.Name}"

    End Sub

    Public Sub Execute()
        Using objSaveFileDialog As SaveFileDialog = New SaveFileDialog()
            objSaveFileDialog.Filter = "Mp4 (*.mp4)|*.mp4"

            ' If the save dialog is cancelled, Generate never runs and DialogResult stays unset.
            If (objSaveFileDialog.ShowDialog() = DialogResult.OK) Then
                _export.Generate(objSaveFileDialog.FileName)
            End If
        End Using
    End Sub

    Private Sub _export_Progress(ByVal percent As Single) Handles _export.Progress
        Me.ProgBar.Value = CInt(percent)
        Me.LblGenerate.Text = $"Exporting {CInt(percent)}%"
    End Sub

    Private Sub _export_Completed(ByVal outputFile As String) Handles _export.Completed

        ' Success is judged only by the output file existing. The file is then opened with its
        ' associated program.
        If (File.Exists(outputFile)) Then
            System.Diagnostics.Process.Start(outputFile)
            Me.DialogResult = DialogResult.OK
        Else
            MessageBox.Show("Could not generate the video please contact NordeNia Administrator")
        End If

    End Sub

    Private Sub FormExport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Execute()
        ' Only a completed export answers OK; a cancelled or failed one answers Cancel.
        If Me.DialogResult <> DialogResult.OK Then Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
