' Stand-in for the data-service ActiveX control, whose real one needs a paid sign-in service.
' It serves records from text files in the folder named by the environment variable JVLINK_DATA,
' read as Shift_JIS, one record to a line: JVOpen opens <dataspec>.txt and JVRTOpen opens
' <dataspec>_<key>.txt. All files count as downloaded at once, and there is no settings screen.

Namespace AxJVDTLabLib

    Public Class AxJVLink
        Inherits AxStandIn

        Private ReadOnly SJis As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private Records As Queue(Of String)
        Private RecordFile As String
        Private FilesIn As Integer

        Public Function JVInit(ByVal sid As String) As Integer
            Return 0
        End Function

        Public Function JVSetUIProperties() As Integer
            Return 0
        End Function

        Public Function JVOpen(ByVal dataspec As String, ByVal fromtime As String, ByVal opt As Integer, ByRef readcount As Integer, ByRef downloadcount As Integer, ByRef lastfiletimestamp As String) As Integer
            If Not OpenRecords(dataspec & ".txt") Then Return -1
            readcount = 1
            downloadcount = 1
            Return 0
        End Function

        Public Function JVRTOpen(ByVal dataspec As String, ByVal key As String) As Integer
            Return If(OpenRecords(dataspec & "_" & key & ".txt"), 0, -1)
        End Function

        Private Function OpenRecords(ByVal Name As String) As Boolean
            Dim FullName As String = Path.Combine(If(Environment.GetEnvironmentVariable("JVLINK_DATA"), ""), Name)
            If Not File.Exists(FullName) Then Return False
            Records = New Queue(Of String)(File.ReadAllLines(FullName, SJis))
            RecordFile = Name
            FilesIn = 1
            Return True
        End Function

        Public Function JVRead(ByRef buff As String, ByRef size As Integer, ByRef filename As String) As Integer
            If Records Is Nothing OrElse Records.Count = 0 Then Return 0
            buff = Records.Dequeue() & vbCrLf
            size = SJis.GetByteCount(buff)
            filename = RecordFile
            Return size
        End Function

        Public Function JVStatus() As Integer
            Return FilesIn
        End Function

        Public Sub JVCancel()
            Records = Nothing
        End Sub

        Public Function JVClose() As Integer
            Records = Nothing
            FilesIn = 0
            Return 0
        End Function

    End Class

End Namespace
