' Holds the shared state of the form: FTP connection settings and per-server registry values,
' indicator colours, mode flags and the current FTP client. It also provides helpers that drive
' that client and colour the form's FTP button. A caller picks a server by setting ServerNo, then
' calls FtpLogin before FtpCreateFolder, FtpChangeFolder or FtpLogout, since those use the client
' the login creates. The rest are stand-alone helpers: a grid colour picker, a two-way table
' between two-digit codes and short place names, and a byte-based substring for Shift_JIS text.
Imports System.Data.OleDb
Imports System.Math
Imports System.IO
Imports System.Text

Module Module1

    ''' <summary>
    ''' The FTP helpers write to this form's ButtonFtp and TextBoxMain, so it must be assigned
    ''' before any of them runs.
    ''' </summary>
    Friend MyForm As Form1
    ''' <summary>
    ''' FtpLogin replaces this object on every call, and the folder and logout helpers use whatever
    ''' instance the last login left here.
    ''' </summary>
    Public FTP As DrabeTo.Network.FTPClientClass      ''API自ライブラリ
    Public JVLumpOnColor As Color
    Public JVLumpOffColor As Color
    Public FtpLumpOnColor As Color
    Public FtpLumpOffColor As Color

    Public RegMode As String
    Public RegSaveFolderButton As String
    Public RegSaveFolder As String
    Public RegLocFolder As String
    ''' <summary>
    ''' Each of these arrays has six slots (0 to 5), and the same index across domain, port, user,
    ''' password and folder describes one server, chosen by ServerNo.
    ''' </summary>
    Public RegFtpDomain(5) As String
    Public RegFtpPort(5) As String
    Public RegFtpUser(5) As String
    Public RegFtpPass(5) As String
    Public RegFtpFolder(5) As String
    Public SaveFolder As String
    Public FtpSubFolder As String
    Public LocFolder As String
    Public yymmddsim As String
    Public SkpaTime As DateTime

    Public ServerNo As Integer
    Public RegFtpServerNo As Integer
    Public ModeWak As Integer
    Public ModeUma As Integer
    Public ModeWide As Integer
    Public ModeTan As Integer
    Public ModeFuk3 As Integer
    Public ModeTan3 As Integer
    Public ModePay As Integer
    Public ModeTc As Integer
    Public ModeWh As Integer
    Public ModeSe As Integer
    Public ModeJc As Integer
    Public InvMinLong As Integer
    Public InvMinShort As Integer
    Public InvMinDiv As Integer
    Public ModeJVD As Boolean
    Public ModeFtpDown As Boolean
    Public ModeFtpUp As Boolean

    Public Const FromTime = "20050300000000"
    Public Const PasswordDate As String = "2001/01/01"        ''パスワード保護したい場合は日付
    Public Const ProtectDate As String = "2024/05/31"   ''プロテクト

    ''-----------------------------------------------------------------------
    ''サーバーログイン
    ''-----------------------------------------------------------------------
    Public Function FtpLogin() As Boolean
        ' Builds a new client from slot ServerNo of the settings arrays, so ServerNo must already
        ' be in 0 to 5; CInt throws if the stored port text is not numeric.
        FTP = New DrabeTo.Network.FTPClientClass(RegFtpDomain(ServerNo), "", RegFtpUser(ServerNo), RegFtpPass(ServerNo), CInt(RegFtpPort(ServerNo)))
        If FTP.ServerLogin() Then
            ' Shows the connected state with the on colour, and Refresh repaints the button now
            ' rather than on the next message loop pass.
            MyForm.ButtonFtp.BackColor = FtpLumpOnColor
            MyForm.ButtonFtp.Refresh()
            Return True
        Else
            MyForm.TextBoxMain.AppendText("Ftp Login Failed" & vbCrLf)
            ' Exit Function leaves the Boolean result at its default, so a failed login returns
            ' False after logging the message.
            Exit Function
        End If
    End Function

    ''-----------------------------------------------------------------------
    ''フォルダ変更
    ''-----------------------------------------------------------------------
    Public Function FtpChangeFolder() As Boolean
        Dim a As String

        ' The two parts are joined without adding a separator, so one of them must supply it:
        ' "/pub" + "/sub" gives "/pub/sub", but "/pub" + "sub" gives "/pubsub".
        a = RegFtpFolder(ServerNo) + FtpSubFolder
        Return FTP.ChangeDirectory(a)
    End Function

    ''-----------------------------------------------------------------------
    ''フォルダ新規作成
    ''-----------------------------------------------------------------------
    Public Function FtpCreateFolder() As Boolean
        Dim a As String

        ' Builds the same path as FtpChangeFolder, so creating and then changing folder both
        ' target one directory.
        a = RegFtpFolder(ServerNo) + FtpSubFolder
        Return FTP.CreateDirectory(a)
    End Function

    ''-----------------------------------------------------------------------
    ''サーバーログアウト
    ''-----------------------------------------------------------------------
    Public Function FtpLogout() As Boolean
        FTP.ServerLogout()
        ' The button switches to the off colour whatever ServerLogout reports.
        MyForm.ButtonFtp.BackColor = FtpLumpOffColor
        MyForm.ButtonFtp.Refresh()
    End Function

    ''' <summary>
    ''' Gray when Int1 is 0, before any comparison. Otherwise Str1 must equal the plain text of Int1
    ''' to get a colour by Mode; any mismatch gives Pink. For example ("3", 3, 2) gives SteelBlue,
    ''' while ("03", 3, 1) gives Pink because CStr(3) is "3". A match with Mode outside 1 to 3 falls
    ''' out of the Select and returns the default Color value.
    ''' </summary>
    Public Function FGridColorSet(ByVal Str1 As String, ByVal Int1 As Integer, ByVal Mode As Integer) As Color

        If Int1 = 0 Then Return Color.Gray
        If Str1 = CStr(Int1) Then
            Select Case Mode
                Case 1
                    Return Color.SkyBlue
                Case 2
                    Return Color.SteelBlue
                Case 3
                    Return Color.DarkGray
            End Select
        Else
            Return Color.Pink
        End If
    End Function

    ''' <summary>
    ''' Maps a two-digit code string to a short name. Codes not listed, such as "11", return
    ''' Nothing. Some names come from two codes: 札幌 from "01" and "22", 函館 from "02" and "24", 新潟
    ''' from "04" and "28", 中京 from "07" and "40".
    ''' </summary>
    Public Function ExCodeToJyo(ByVal Str As String) As String
        Select Case Str
            Case "01"
                Return "札幌"
            Case "02"
                Return "函館"
            Case "03"
                Return "福島"
            Case "04"
                Return "新潟"
            Case "05"
                Return "東京"
            Case "06"
                Return "中山"
            Case "07"
                Return "中京"
            Case "08"
                Return "京都"
            Case "09"
                Return "阪神"
            Case "10"
                Return "小倉"
            Case "21"
                Return "旭川"
            Case "22"
                Return "札幌"
            Case "23"
                Return "門別"
            Case "24"
                Return "函館"
            Case "25"
                Return "盛岡"
            Case "26"
                Return "水沢"
            Case "27"
                Return "上山"
            Case "28"
                Return "新潟"
            Case "29"
                Return "三条"
            Case "30"
                Return "足利"
            Case "31"
                Return "宇都"
            Case "32"
                Return "高崎"
            Case "33"
                Return "浦和"
            Case "34"
                Return "船橋"
            Case "35"
                Return "大井"
            Case "36"
                Return "川崎"
            Case "37"
                Return "金沢"
            Case "38"
                Return "笠松"
            Case "39"
                Return "名古"
            Case "40"
                Return "中京"
            Case "41"
                Return "園田"
            Case "42"
                Return "姫路"
            Case "43"
                Return "益田"
            Case "44"
                Return "福山"
            Case "45"
                Return "高知"
            Case "46"
                Return "佐賀"
            Case "47"
                Return "荒尾"
            Case "48"
                Return "中津"
            Case "61"
                Return "英国"
            Case "62"
                Return "愛国"
            Case "63"
                Return "仏国"
            Case "64"
                Return "伊国"
            Case "65"
                Return "独国"
            Case "66"
                Return "米国"
            Case "67"
                Return "加国"
            Case "68"
                Return "UAE "
            Case "69"
                Return "豪州"
            Case "70"
                Return "新国"
            Case "71"
                Return "香港"
            Case "72"
                Return "チリ"
        End Select

    End Function
    ''' <summary>
    ''' Reverse of ExCodeToJyo. Select Case takes the first matching Case, so the names listed twice
    ''' always give the lower code ("札幌" gives "01", never "22"), and codes 22, 24, 28 and 40 are
    ''' never returned. A name that is not listed returns Nothing, and "UAE " must keep its trailing
    ''' space to match.
    ''' </summary>
    Public Function ExJyoToCode(ByVal Str As String) As String
        Select Case Str
            Case "札幌"
                Return "01"
            Case "函館"
                Return "02"
            Case "福島"
                Return "03"
            Case "新潟"
                Return "04"
            Case "東京"
                Return "05"
            Case "中山"
                Return "06"
            Case "中京"
                Return "07"
            Case "京都"
                Return "08"
            Case "阪神"
                Return "09"
            Case "小倉"
                Return "10"
            Case "旭川"
                Return "21"
            Case "札幌"
                Return "22"
            Case "門別"
                Return "23"
            Case "函館"
                Return "24"
            Case "盛岡"
                Return "25"
            Case "水沢"
                Return "26"
            Case "上山"
                Return "27"
            Case "新潟"
                Return "28"
            Case "三条"
                Return "29"
            Case "足利"
                Return "30"
            Case "宇都"
                Return "31"
            Case "高崎"
                Return "32"
            Case "浦和"
                Return "33"
            Case "船橋"
                Return "34"
            Case "大井"
                Return "35"
            Case "川崎"
                Return "36"
            Case "金沢"
                Return "37"
            Case "笠松"
                Return "38"
            Case "名古"
                Return "39"
            Case "中京"
                Return "40"
            Case "園田"
                Return "41"
            Case "姫路"
                Return "42"
            Case "益田"
                Return "43"
            Case "福山"
                Return "44"
            Case "高知"
                Return "45"
            Case "佐賀"
                Return "46"
            Case "荒尾"
                Return "47"
            Case "中津"
                Return "48"
            Case "英国"
                Return "61"
            Case "愛国"
                Return "62"
            Case "仏国"
                Return "63"
            Case "伊国"
                Return "64"
            Case "独国"
                Return "65"
            Case "米国"
                Return "66"
            Case "加国"
                Return "67"
            Case "UAE "
                Return "68"
            Case "豪州"
                Return "69"
            Case "新国"
                Return "70"
            Case "香港"
                Return "71"
            Case "チリ"
                Return "72"
        End Select

    End Function

    ''-----------------------------------------------------------------------
    ''文字列を半角文字で抽出
    ''-----------------------------------------------------------------------
    Public Function MidB(ByVal Value As String, Optional ByVal StartIndex As Integer = 1, Optional ByVal Length As Integer = 0) As String

        ' Works in Shift_JIS bytes, not characters: StartIndex is a 1-based byte position and a
        ' Length of 0 means up to the end. With "ABあ" (4 bytes: A and B take one each, あ takes
        ' two), MidB("ABあ", 3, 2) converts bytes 2 and 3 back to "あ".
        Dim il_ValueByteLength As Integer = 0   ''文字列のバイト数
        Dim il_StartIndex As Integer = StartIndex   ''抽出開始位置のNo
        Dim il_Length As Integer    ''抽出するバイト数
        Dim uni As Text.Encoding = Text.Encoding.GetEncoding("Shift_Jis")   ''文字列をバイトに変換する際のエンコーディング
        Dim ba As Byte() ''バイト列取得用

        '--------------------------------
        '取り込んだ文字列を加工
        '--------------------------------
        If Value.Length = 0 Then
            ' Empty input returns at once, before any byte counting or index adjustment.
            Return ""
        Else
            ' Converts the 1-based StartIndex to the 0-based offset that GetChars expects.
            il_StartIndex = il_StartIndex - 1
        End If

        '文字列をバイト列にして取得する
        il_ValueByteLength = uni.GetByteCount(Value)

        ' With no length, the slice runs from the start byte to the end: MidB("ABあ", 3) takes 4 -
        ' 2 = 2 bytes and gives "あ".
        If Length = 0 Then
            '抜出するバイト数の指定がない場合
            il_Length = il_ValueByteLength - il_StartIndex
        Else
            '抜出するバイト数の指定がある場合
            il_Length = Length
        End If

        '文字列のバイト数が抽出開始位置より少ない場合
        If il_ValueByteLength < StartIndex Then
            ' Compares the 1-based StartIndex with the byte count, so a start of 5 on the 4-byte
            ' "ABあ" returns an empty string.
            Return ""
        End If

        '文字列のバイト数が（抽出数＋開始位置）より少ない場合
        If il_ValueByteLength < (Length + il_StartIndex) Then
            ' Clamps an over-long request to the bytes that remain: MidB("ABあ", 2, 10) takes 4 - 1
            ' = 3 bytes and gives "Bあ".
            il_Length = il_ValueByteLength - il_StartIndex
        End If

        '------------------------------------------------------------
        ' 抜き出し処理
        '------------------------------------------------------------
        'バイト列にする
        ba = uni.GetBytes(Value)

        '文字列に変換する
        Return New String(uni.GetChars(ba, il_StartIndex, il_Length))

    End Function

End Module
