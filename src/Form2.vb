Public Class Form2

    Public JVLink As AxJVDTLabLib.AxJVLink
    Public DownloadCount As Integer

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ProgressBar1.Maximum = DownloadCount
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Polls the files downloaded so far. All of them in closes with OK, and a negative status
    ''' (an error) closes with Cancel.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Status As Integer

        Status = JVLink.JVStatus()
        If Status < 0 Then
            Timer1.Enabled = False
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ElseIf Status >= DownloadCount Then
            ProgressBar1.Value = DownloadCount
            Timer1.Enabled = False
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ProgressBar1.Value = Status
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Timer1.Enabled = False
        JVLink.JVCancel()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
