<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Records and forms as the program joins them. A Form1 here is never shown, so its Load, with
''' the expiry check, never runs.
''' </summary>
Module TestKit

    Public ReadOnly SJis As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' A fixed-position record from pairs of 1-based Shift_JIS byte positions and texts, in order.
    ''' </summary>
    Public Function Rec(ByVal ParamArray Parts() As Object) As String
        Dim s As String = ""
        For i As Integer = 0 To Parts.Length - 1 Step 2
            s = s & New String(" "c, Parts(i) - 1 - SJis.GetByteCount(s)) & Parts(i + 1)
        Next
        Return s
    End Function

    ''' <summary>The 12-character key: date, venue code and race number.</summary>
    Public Function RaceKey(ByVal Day As String, ByVal Jyo As String, ByVal RaceNo As String) As String
        Return Day & Jyo & RaceNo
    End Function

    Public Function RaRecord(ByVal Day As String, ByVal Jyo As String, ByVal RaceNo As String, ByVal HHMM As String, ByVal Title As String, Optional ByVal Grade As String = "11") As String
        Return Rec(1, "RA7", 12, Day & Jyo & "0101" & RaceNo, 593, Title, 706, Grade, 874, HHMM)
    End Function

    ''' <summary>An odds or payout record (O1-O6, HR, ...) with its data kind and a body.</summary>
    Public Function KeyRecord(ByVal Spec As String, ByVal Kubun As String, ByVal Day As String, ByVal Jyo As String, ByVal RaceNo As String, ByVal Body As String) As String
        Return Rec(1, Spec & Kubun, 12, Day & Jyo & "0101" & RaceNo, 28, Body)
    End Function

    Public Function NewTempFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "jvd" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' A Form1 picked at Day, with the save folder in a new temp folder, made by MakeFolder.
    ''' </summary>
    Public Function NewForm(ByVal Day As Date) As Form1
        Dim F As New Form1
        MyForm = F
        RegMode = "C"
        RegSaveFolderButton = "C"
        ModeJVD = False
        ModeFtpDown = False
        ModeFtpUp = False
        RegSaveFolder = NewTempFolder()
        RegLocFolder = NewTempFolder()
        F.DateTimePicker1.Value = Day
        F.MakeFolder()
        Return F
    End Function

    ''' <summary>Registers a race's key the way FGridShow does, then feeds its RA record.</summary>
    Public Sub AddRace(ByVal DR As Form1.JVFRace, ByVal Record As String)
        DR.GetArgFromKey(Mid(Record, 12, 10) & Mid(Record, 26, 2))
        DR.SetData(Record & vbCrLf)
    End Sub

    ''' <summary>Writes a record file for the stand-in, in the JVLINK_DATA folder.</summary>
    Public Sub ServeRecords(ByVal Name As String, ByVal ParamArray Records() As String)
        If Environment.GetEnvironmentVariable("JVLINK_DATA") Is Nothing Then
            Environment.SetEnvironmentVariable("JVLINK_DATA", NewTempFolder())
        End If
        File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("JVLINK_DATA"), Name), Records, SJis)
    End Sub

    ''' <summary>
    ''' Runs a form's private method: an event handler, as its own control or timer would, or
    ''' LoadReg and SaveReg, as Load and 終了 do.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Name As String)
        Dim Method As Reflection.MethodInfo = Target.GetType().GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Method.Invoke(Target, If(Method.GetParameters().Length = 0, Nothing, New Object() {Target, EventArgs.Empty}))
    End Sub

    ''' <summary>
    ''' Answers the next message box with its OK button, from the message loop that the box runs.
    ''' </summary>
    Public Sub AnswerMsgBox()
        Dim Answer As New Timer With {.Interval = 100}
        AddHandler Answer.Tick, Sub()
                                    Dim Ok As Button = Application.OpenForms.Cast(Of Form).Where(Function(Fm) Fm.Modal).SelectMany(Function(Fm) Fm.Controls.OfType(Of Button)).FirstOrDefault(Function(B) B.Text = "OK")
                                    If Ok IsNot Nothing Then
                                        Answer.Stop()
                                        Ok.PerformClick()
                                    End If
                                End Sub
        Answer.Start()
    End Sub

End Module
