Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text

Namespace DrabeTo.Network

    ''' <summary>
    ''' This class uses one control socket plus one PASV data socket per transfer. Buffer, Bytes,
    ''' Reply and ReplyValue are shared by every method, so calls must not overlap.
    ''' </summary>
    Public Class FTPClientClass


        ' Connection settings and status
        Private _remoteHost As String
        Private _remotePath As String
        Private _remoteUser As String
        Private _remotePassword As String
        Private _remotePort As Integer
        Private _messageString As String
        Private Login As Boolean
        ' Control Connection
        Private ControlConnectionSocket As Socket
        ' Data Connection
        Private DataConnectionSocket As Socket
        ' Common
        Private Reply As String
        Private ReplyValue As Integer
        Public Const Packet_Size As Integer = 512
        ''' <summary>
        ''' In VB this declares upper bound Packet_Size, so Buffer.Length is one more than Packet_Size.
        ''' </summary>
        Private Buffer(Packet_Size) As Byte
        Private Bytes As Integer
        Private Pending As String = ""
        Private ASCII As Encoding = Encoding.ASCII

        ' Constructors
        Public Sub New(ByVal RemoteHost As String, _
                       ByVal RemotePath As String, _
                       ByVal RemoteUser As String, _
                       ByVal RemotePassword As String, _
                       ByVal RemotePort As Integer)
            ' Copy the receive parameters
            Me._remoteHost = RemoteHost
            Me._remotePath = RemotePath
            Me._remoteUser = RemoteUser
            Me._remotePassword = RemotePassword
            Me._remotePort = RemotePort
            Me._messageString = ""
            Me.Login = False
        End Sub

#Region "プロパティ"
        ' RemoteHost
        Public Property RemoteHost() As String
            Get
                Return Me._remoteHost
            End Get
            Set(ByVal Value As String)
                Me._remoteHost = Value
            End Set
        End Property

        ' RemotePort
        Public Property RemotePort() As Integer
            Get
                Return Me._remotePort
            End Get
            Set(ByVal Value As Integer)
                Me._remotePort = Value
            End Set
        End Property

        ' RemotePath
        Public Property RemotePath() As String
            Get
                Return Me._remotePath
            End Get
            Set(ByVal Value As String)
                Me._remotePath = Value
            End Set
        End Property

        ' RemoteUser
        Public Property RemoteUser() As String
            Get
                Return Me._remoteUser
            End Get
            Set(ByVal Value As String)
                Me._remoteUser = Value
            End Set
        End Property

        ' RemotePassword
        Public Property RemotePassword() As String
            Get
                Return Me._remotePassword
            End Get
            Set(ByVal Value As String)
                Me._remotePassword = Value
            End Set
        End Property
#End Region

#Region "外部公開用"
        ' Messages that are returned to the user form
        Public Property MessageString() As String
            Get
                Return Me._messageString
            End Get
            Set(ByVal Value As String)
                Me._messageString = Value
            End Set
        End Property

        'FTPログイン
        Public Function ServerLogin() As Boolean

            Dim EP As IPEndPoint


            ' Any exception from DNS, the connect or reply parsing ends up in the Catch and gives
            ' False.
            Try


                Me.Login = False



                'コントロールコネクション設定
                Me.ControlConnectionSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

                'コントロールコネクションエンドポイント設定
                EP = New IPEndPoint(Dns.Resolve(Me._remoteHost).AddressList(0), Me._remotePort)

                'コントロールコネクション接続
                Me.ControlConnectionSocket.Connect(EP)


                'FTPサーバーからのレスポンス受信
                ReadReply()

                If Me.ReplyValue <> 220 Then
                    'ログアウト
                    ServerLogout()
                    ' ServerLogout sent QUIT through SendCommand, so Reply now holds the answer to
                    ' QUIT.
                    Me.MessageString = Me.Reply
                    Me.Login = False

                    Return False
                End If

                'ユーザID送信
                SendCommand("USER " & Me._remoteUser)

                ' 230 means the user is logged in without a password. 331 means a password must
                ' follow.
                If Me.ReplyValue <> 230 And Me.ReplyValue <> 331 Then
                    'ログアウト
                    Cleanup()
                    Me.MessageString = Me.Reply
                    Me.Login = False

                    Return False
                End If

                If Me.ReplyValue <> 230 Then

                    'パスワード送信
                    SendCommand("PASS " & Me._remotePassword)

                    ' 202 means the password was not needed and is also accepted.
                    If Me.ReplyValue <> 230 And Me.ReplyValue <> 202 Then
                        'ログアウト
                        Cleanup()
                        Me.MessageString = Me.Reply
                        Me.Login = False

                        Return False
                    End If
                End If

                ' Login is set before the CWD, so a failed CWD still leaves the session logged in.
                ' MessageString then gets the last reply.
                Me.Login = True

                'カレントフォルダ名設定
                If Me._remotePath <> Nothing Then ChangeDirectory(Me._remotePath)

                Me.MessageString = Me.Reply

                Return True

            Catch ex As Exception
                Me.MessageString = ex.Message
                If Not (Me.ControlConnectionSocket Is Nothing) Then Me.ControlConnectionSocket.Close()
                Return False
            End Try

        End Function

        Public Function GetFileList() As String()
            Return GetFileList("", True)
        End Function

        'Get a simple list of sub directories and files
        Public Function GetFileList(ByVal Mask As String) As String()
            Return GetFileList(Mask, True)
        End Function
        Public Function GetFileList(ByVal ListSW As Boolean) As String()
            Return GetFileList("", ListSW)
        End Function

        Public Function GetFileList(ByVal Mask As String, ByVal ListSW As Boolean) As String()
            Dim MyString As String = ""
            'PASVコマンド
            Me.DataConnectionSocket = CreateDataSocket()
            If Me.DataConnectionSocket Is Nothing Then Return Nothing
            If ListSW Then
                ' ListSW adds "-al" to NLST. With an empty Mask the command becomes "NLST  -al".
                SendCommand("NLST " & Mask & " -al")
            Else
                SendCommand("NLST " & Mask)
            End If

            ' 226 is accepted too, for a server that reports the listing as finished straight
            ' away.
            If Me.ReplyValue <> 150 And _
                Me.ReplyValue <> 125 And _
                Me.ReplyValue <> 226 Then
                Me.MessageString = Me.Reply
                Me.DataConnectionSocket.Close()
                Return Nothing
            End If

            Do
                Array.Clear(Buffer, 0, Buffer.Length)
                Bytes = Me.DataConnectionSocket.Receive(Buffer, Buffer.Length, 0)
                MyString = MyString & ASCII.GetString(Buffer, 0, Bytes)
                ' The listing is read until the server closes the data connection, as in
                ' DownloadFile.
                If Bytes <= 0 Then Exit Do
            Loop

            ' The text is split on LF only, so entries may keep a trailing CR and the last element
            ' may be empty.
            Dim ReturnString() As String = MyString.Split(ControlChars.Lf)
            Me.DataConnectionSocket.Close() 'データコネクション キャンセル
            Me.DataConnectionSocket = Nothing
            ' A listing already reported finished has no second reply to wait for.
            If Me.ReplyValue <> 226 Then ReadReply()
            If Me.ReplyValue <> 226 Then
                Me.MessageString = Me.Reply
                Return Nothing
            End If

            Me.MessageString = Me.Reply

            Return ReturnString

        End Function


        Public Function GetFileSize(ByVal ServerFileName As String) As Long
            Dim ReturnValue As Long
            'SIZEコマンド
            SendCommand("SIZE " & ServerFileName)
            If Me.ReplyValue = 213 Then
                ' Substring(4) skips "213 ". For example "213 1048576" gives 1048576.
                ReturnValue = Long.Parse(Me.Reply.Substring(4))
            Else
                ' Any other reply gives 0, so a resumed upload then sends "REST 0".
                ReturnValue = 0
            End If
            Me.MessageString = Me.Reply
            Return (ReturnValue)
        End Function


        'Settings

        'ファイル形式設定 BinarySW=true:Binary false:ASCII
        Public Function SetBinaryMode(ByVal BinarySW As Boolean) As Boolean

            If BinarySW Then
                SendCommand("TYPE I")
            Else
                SendCommand("TYPE A")
            End If

            If ReplyValue <> 200 Then
                MessageString = Reply
                Return False
            Else
                MessageString = Reply
                Return True
            End If

        End Function

        'File Actions
        'Downloading a file from the server
        Public Function DownloadFile(ByVal ServerFileName As String) As Boolean

            Return DownloadFile(ServerFileName, Path.GetFileName(ServerFileName), False)
        End Function

        Public Function DownloadFile(ByVal ServerFileName As String, ByVal ResumeSW As Boolean) As Boolean

            Return DownloadFile(ServerFileName, Path.GetFileName(ServerFileName), ResumeSW)
        End Function

        Public Function DownloadFile(ByVal ServerFileName As String, ByVal LocalFileName As String) As Boolean

            Return DownloadFile(ServerFileName, LocalFileName, False)
        End Function

        Public Function DownloadFile(ByVal ServerFileName As String, _
                                     ByVal LocalFileName As String, _
                                     ByVal ResumeSW As Boolean) As Boolean

            'Ensure the local file exists
            Dim LocalFileStr As FileStream

            ' This creates an empty file so the FileMode.Open below does not throw on a new name.
            If File.Exists(LocalFileName) = False Then
                'The file doesn't exist create it then close it
                LocalFileStr = New FileStream(LocalFileName, FileMode.CreateNew)
                LocalFileStr.Close()
            End If


            'Make objects to save the data
            LocalFileStr = New FileStream(LocalFileName, FileMode.Open)
            'データコネクション
            Me.DataConnectionSocket = CreateDataSocket()
            If Me.DataConnectionSocket Is Nothing Then
                LocalFileStr.Close()
                Return False
            End If

            'Resume downloading?
            If ResumeSW Then
                Dim iLen As Long
                iLen = LocalFileStr.Length
                If iLen > 0 Then
                    SendCommand("REST " & iLen)
                    If Me.ReplyValue <> 350 Then
                        ' If the server refuses REST, writing starts at offset 0 of the existing
                        ' local file, which is cut there once the transfer starts.
                        iLen = 0
                    End If
                End If

                If iLen > 0 Then
                    LocalFileStr.Seek(iLen, SeekOrigin.Begin)
                End If
            End If


            Me.ReplyValue = 0
            SendCommand("RETR " & ServerFileName)

            If Me.ReplyValue <> 150 And _
                Me.ReplyValue <> 125 Then
                Me.MessageString = Me.Reply
                Me.DataConnectionSocket.Close()
                LocalFileStr.Close()
                Me.MessageString = Me.Reply
                Return False
            End If

            ' Whatever lies past the writing start is old data and goes.
            LocalFileStr.SetLength(LocalFileStr.Position)
            Do
                Array.Clear(Buffer, 0, Buffer.Length)
                Bytes = Me.DataConnectionSocket.Receive(Buffer, Buffer.Length, 0)
                LocalFileStr.Write(Buffer, 0, Bytes)
                ' The loop ends when Receive returns 0, which happens when the server closes the
                ' data connection. The write of 0 bytes just before that writes nothing.
                If Bytes <= 0 Then Exit Do
            Loop


            Me.DataConnectionSocket.Close()
            LocalFileStr.Close()

            ' The final 226 or 250 reply arrives on the control connection only after the data
            ' transfer.
            ReadReply()
            If Me.ReplyValue <> 226 And Me.ReplyValue <> 250 Then
                Me.MessageString = Me.Reply
                Return False
            End If

            Me.MessageString = Me.Reply
            Return True

        End Function

        'Upload a file
        Public Function UploadFile(ByVal LocalFileName As String) As Boolean
            Return UploadFile(LocalFileName, False)
        End Function

        Public Function UploadFile(ByVal LocalFileName As String, ByVal ResumeSW As Boolean) As Boolean
            Dim iLen As Long
            ' The server file gets the local name without its folder and goes to the current
            ' remote folder.
            Dim ServerFileName As String = Path.GetFileName(LocalFileName)

            If File.Exists(LocalFileName) = False Then
                ' This still holds the previous server reply. The not-found text goes only to the
                ' console.
                MessageString = Me.Reply
                Console.WriteLine("The file: " & LocalFileName & " was not found. Cannot upload the file to the FTP site.")
                Return False
            End If
            Dim LocalFileStr As FileStream
            LocalFileStr = New FileStream(LocalFileName, FileMode.Open)


            Me.DataConnectionSocket = CreateDataSocket()
            If Me.DataConnectionSocket Is Nothing Then
                LocalFileStr.Close()
                Return False
            End If

            If ResumeSW Then
                'Set to binary mode
                SetBinaryMode(True)
                'Get the file size
                iLen = GetFileSize(ServerFileName)
                'Tell the server the restart point
                SendCommand("REST " & iLen)
                If Me.ReplyValue <> 350 Then
                    iLen = 0
                End If
            Else
                iLen = 0
            End If

            'if iLen > 0 then the file already has part of it
            If 0 < iLen And iLen = LocalFileStr.Length Then
                ' If the server already holds the full length, nothing is sent and no STOR is
                ' issued. The restart point goes back to 0, and MessageString keeps the SIZE reply.
                SendCommand("REST 0")
                Me.DataConnectionSocket.Close()
                LocalFileStr.Close()
                Return True
            End If


            SendCommand("STOR " & ServerFileName)

            If Me.ReplyValue <> 125 And Me.ReplyValue <> 150 Then
                Me.MessageString = Me.Reply
                Me.DataConnectionSocket.Close()
                LocalFileStr.Close()
                Return False
            End If


            'set the point to start from
            If Not iLen = 0 Then LocalFileStr.Seek(iLen, SeekOrigin.Begin)

            ' When resuming, reading starts at iLen, the server's current size.
            Bytes = LocalFileStr.Read(Buffer, 0, Buffer.Length)

            While Bytes > 0
                Me.DataConnectionSocket.Send(Buffer, Bytes, 0)
                Bytes = LocalFileStr.Read(Buffer, 0, Buffer.Length)
            End While

            Me.DataConnectionSocket.Close()
            LocalFileStr.Close()
            ReadReply()
            If Not (Me.ReplyValue = 226 Or Me.ReplyValue = 250) Then
                Me.MessageString = Me.Reply
                Return False
            End If

            Me.MessageString = Me.Reply
            Return True

        End Function

        'Delete a file on the remote server
        Public Function DeleteFile(ByVal ServerFileName As String) As Boolean

            SendCommand("DELE " & ServerFileName)

            If Me.ReplyValue <> 250 Then
                Me.MessageString = Me.Reply
                Return False
            End If

            Me.MessageString = Me.Reply
            Return True

        End Function

        Public Function RenameFile(ByVal OldServerFileName As String, ByVal NewServerFileName As String) As Boolean
            'Send the old name ready for renaming
            SendCommand("RNFR " & OldServerFileName)
            ' RNTO is sent only after RNFR gets 350.
            If Me.ReplyValue <> 350 Then
                Me.MessageString = Me.Reply
                Return False
            End If

            'If ok send the new filename
            SendCommand("RNTO " & NewServerFileName)
            If Me.ReplyValue <> 250 Then
                Me.MessageString = Me.Reply
                Return False
            End If
            Me.MessageString = Me.Reply
            Return True

        End Function


        'Folder Commands
        'Create Directory
        Public Function CreateDirectory(ByVal DirectoryName As String) As Boolean

            SendCommand("MKD " & DirectoryName)

            ' MKD succeeds only with 257.
            If Me.ReplyValue <> 257 Then
                Me.MessageString = Me.Reply
                Return False
            End If

            Me.MessageString = Me.Reply
            Return True

        End Function

        'Delete Directory
        '   Note that this function deletes an empty directory

        Public Function DeleteDirectory(ByVal DirectoryName As String) As Boolean

            SendCommand("RMD " & DirectoryName)

            If Me.ReplyValue <> 250 Then
                Me.MessageString = Me.Reply
                Return False
            End If

            Me.MessageString = Me.Reply
            Return True

        End Function

        'Change Directory
        Public Function ChangeDirectory(ByVal DirectoryName As String) As Boolean
            ' "." sends no CWD, keeps _remotePath and leaves MessageString unchanged.
            If DirectoryName.Equals(".") Then Return True
            SendCommand("CWD " & DirectoryName)

            If Me.ReplyValue <> 250 Then
                Me.MessageString = Me.Reply
                Return False
            End If

            ' _remotePath stores the argument as given, so it may be a relative path.
            Me._remotePath = DirectoryName
            Me.MessageString = Me.Reply
            Return True

        End Function

#End Region


#Region "内部処理"
        Public Sub ServerLogout()
            SendCommand("QUIT")
            Cleanup()
        End Sub

        Function GetLogin() As Boolean
            Return Me.Login
        End Function

        Private Sub ReadReply()
            Me.Reply = ReadLine()
            ' The code is the first three characters of the chosen line. A line shorter than three
            ' characters, or one that is not numeric, throws here.
            Me.ReplyValue = Integer.Parse(Me.Reply.Substring(0, 3))
        End Sub

        'Control Connection ReadReply

        Private Function ReadLine() As String
            ' Lines left over from the last receive come first. A new receive is made only when no
            ' full line is waiting.
            Dim MyString As String = Me.Pending


            Do Until MyString.Contains(ControlChars.Lf)
                Array.Clear(Buffer, 0, Packet_Size)
                Bytes = Me.ControlConnectionSocket.Receive(Buffer, Buffer.Length, 0)
                MyString = MyString & ASCII.GetString(Buffer, 0, Bytes)
                Console.WriteLine("FTP>>" & ASCII.GetString(Buffer, 0, Bytes))
                ' A line may come in several receives. Only a closed connection ends the read early.
                If Bytes <= 0 Then Exit Do
            Loop

            Dim ReturnString() As String = MyString.Split(ControlChars.Lf)

            ' The first line is taken and the rest is kept for the next call, so two replies that
            ' arrive in one receive (125 and 226 after a short transfer) are both read.
            MyString = ReturnString(0)
            Me.Pending = String.Join(ControlChars.Lf, ReturnString, 1, ReturnString.Length - 1)


            'Continue receiving if the reply is not complete
            If Not MyString.Substring(3, 1).Equals(" ") Then Return ReadLine()

            ' This is reached only when the fourth character is a space, the "ddd text" form that
            ' ends a reply. Any other character means a multi-line reply, so ReadLine calls itself
            ' to read more.
            Return MyString


        End Function

        'Send commands to the remote server
        Private Sub SendCommand(ByVal Command As String)
            'Make sure the command will be properly ended
            Command = Command & ControlChars.CrLf

            ' The password is masked in the console log. Every command here plus CrLf has at least
            ' four characters.
            If Command.Substring(0, 4) = "PASS" Then
                Console.WriteLine("PC >>" & Command.Substring(0, 4) & " ****" & ControlChars.CrLf)
            Else
                Console.WriteLine("PC >>" & Command)
            End If
            Dim ByteCommand() As Byte = ASCII.GetBytes(Command)

            'Send to the control connection stream
            Me.ControlConnectionSocket.Send(ByteCommand, ByteCommand.Length, 0)

            'Get the servers reply code
            ReadReply()

        End Sub


        'Data Connection
        Public DataConnection As Boolean

        Private Function CreateDataSocket() As System.Net.Sockets.Socket

            'Have the server open a port for us and tell us what port to use
            SendCommand("PASV")

            If Me.ReplyValue <> 227 Then
                'Records the server rejecting our PASV request
                Me.MessageString = Me.Reply
                ' The caller receives Nothing when the server does not answer 227.
                Return Nothing
            End If


            'Extract the port number from the server reply; the data connection
            'goes to the same host as the control connection
            Dim strSplit1() As String = Reply.Split("("c)
            Dim strSplit2() As String = strSplit1(1).Split(")"c)
            Dim strSplit3() As String = strSplit2(0).Split(","c)

            ' The reply carries "(h1,h2,h3,h4,p1,p2)" and only p1 and p2 are used: the port is
            ' p1*256+p2, so "(10,0,0,5,19,137)" gives 19*256+137 = 5001.
            Dim port As Integer = CInt(strSplit3(4)) * 256 + _
                                        CInt(strSplit3(5))


            'Create the data socket
            Me.DataConnectionSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

            ' The data connection goes to the control connection's peer address, not to the four
            ' address numbers in the PASV reply.
            Dim EP As New IPEndPoint(CType(Me.ControlConnectionSocket.RemoteEndPoint, IPEndPoint).Address, port)

            Try
                ' A failed connect does not throw to the caller. The socket is closed, Nothing is
                ' returned and DataConnection is set to False.
                Me.DataConnectionSocket.Connect(EP)
                Me.DataConnection = True
            Catch ex As Exception
                Me.MessageString = ex.Message
                Me.DataConnection = False
                Me.DataConnectionSocket.Close()
                Return Nothing
            End Try

            Return Me.DataConnectionSocket

        End Function

        Private Sub Cleanup()
            ' Cleanup sends no QUIT. ServerLogout sends QUIT first.
            Me.ControlConnectionSocket.Close()
            Me.ControlConnectionSocket = Nothing
            Me.Login = False
        End Sub
#End Region

    End Class



End Namespace
