''' <summary>
''' A one-session FTP server on 127.0.0.1 for replies that pyftpdlib never gives. Each command is
''' answered by its verb's entry in Replies, where {0} stands for the data port as "p1,p2". The
''' data port sends Listing in its parts, with a pause between them; with no parts nothing listens
''' there.
''' </summary>
Public Class ScriptedFtp

    Public ReadOnly Port As Integer

    Public Sub New(ByVal Replies As Dictionary(Of String, String), ByVal ParamArray Listing() As String)
        Dim Control As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Dim Data As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Control.Start()
        Data.Start()
        Port = CType(Control.LocalEndpoint, Net.IPEndPoint).Port
        Dim DataPort As Integer = CType(Data.LocalEndpoint, Net.IPEndPoint).Port
        If Listing.Length = 0 Then Data.Stop()
        Dim Session As New Threading.Thread(
            Sub()
                Using Client As Net.Sockets.TcpClient = Control.AcceptTcpClient()
                    Dim Reader As New StreamReader(Client.GetStream(), Encoding.ASCII)
                    Dim Writer As New StreamWriter(Client.GetStream(), Encoding.ASCII) With {.AutoFlush = True}
                    Writer.Write("220 ready" & vbCrLf)
                    Dim Line As String = Reader.ReadLine()
                    Do Until Line Is Nothing
                        Dim Verb As String = Line.Split(" "c)(0)
                        Writer.Write(String.Format(If(Replies.ContainsKey(Verb), Replies(Verb), "502 not here"), DataPort \ 256 & "," & DataPort Mod 256) & vbCrLf)
                        Line = Reader.ReadLine()
                    Loop
                End Using
            End Sub)
        Session.IsBackground = True
        Session.Start()
        If Listing.Length = 0 Then Return
        Dim Sender As New Threading.Thread(
            Sub()
                Using Client As Net.Sockets.TcpClient = Data.AcceptTcpClient()
                    For Each Part As String In Listing
                        Client.GetStream().Write(Encoding.ASCII.GetBytes(Part), 0, Part.Length)
                        Threading.Thread.Sleep(300)
                    Next
                End Using
            End Sub)
        Sender.IsBackground = True
        Sender.Start()
    End Sub

End Class
