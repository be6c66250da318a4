''' <summary>
''' Lets the user pick a .csm file, then writes a copy beside it with its final 20 bytes set to
''' zero. btnSelect_Click stores the source path and derives the output path through SetDest.
''' btnFix_Click reads both fields, so a file must be selected first. The Fix button is enabled only
''' while the source box holds text.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Program Entry "

    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmMain)
    End Sub

#End Region

    Private sSource As String
    Private sDest As String
    Private Sub btnFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFix.Click
        Try
            Dim bInput As Long
            Dim fInfo As New IO.FileInfo(sSource)
            Dim fStream As IO.FileStream = fInfo.OpenRead
            bInput = fStream.Length
            ' VB array bounds are inclusive, so this holds one byte more than the file; the ReDim
            ' below trims that spare byte.
            Dim binaryContent((bInput)) As Byte
            Dim i As Integer
            Dim fStream2 As IO.FileStream
            Using fStream
                fStream.Read(binaryContent, 0, bInput)
            End Using
            ReDim Preserve binaryContent((binaryContent.GetUpperBound(0) - 1))
            ' Zeroes the last 20 bytes; for a 100-byte file that is indices 80 to 99. A file under
            ' 20 bytes gives a negative index, which the Catch reports.
            For i = binaryContent.GetUpperBound(0) - 19 To binaryContent.GetUpperBound(0) Step 1
                binaryContent(i) = 0
            Next
            fStream2 = New IO.FileStream(sDest, IO.FileMode.Create)
            Using fStream2
                fStream2.Write(binaryContent, 0, binaryContent.Length)
            End Using
            MsgBox("Fix was successful.", MsgBoxStyle.OKOnly, "Fix Complete")
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ofd.InitialDirectory = System.Windows.Forms.Application.StartupPath
        ofd.Filter = "*.csm|*.csm"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
        txtSource.Text = ofd.FileName
        sSource = ofd.FileName
        sDest = SetDest(sSource)
        txtOutput.Text = sDest
    End Sub

    Private Function SetDest(ByVal sourcefile As String) As String
        ' Puts _FIX before the last four characters, so save.csm becomes save_FIX.csm.
        SetDest = sourcefile.Insert((Len(sourcefile) - 4), "_FIX")
    End Function

    Private Sub txtSource_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSource.TextChanged
        If Len(txtSource.Text) < 1 Then
            btnFix.Enabled = False
        Else
            btnFix.Enabled = True
        End If
    End Sub
End Class
