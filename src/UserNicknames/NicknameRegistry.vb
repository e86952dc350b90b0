Namespace UserNicknames
Partial Module NicknameRegistry
    Public Function LookupOrRegister(ByVal f_uin As String, ByVal Nickname As String, ByRef reged As Boolean) As String
        Dim rs As New ADODB.Recordset
        ' judge if the nickname is registered with the same f_uin
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            ' yeah, the person is yet registered,so return a remind text
            LookupOrRegister = s.t.aez.afe.ajo.Text + "·" & rs.Fields("Nickname").Value
            rs.Close()
            Exit Function
        Else
            rs.Close()
            Nickname = c.MessageCleaner.adr(Nickname)
            StripForbiddenChars(Nickname)
            Nickname = Trim(Nickname)
            ' spaces can not be the first or last character
            If UCase(Nickname) = "" Then
                LookupOrRegister = s.t.aez.afe.ajp.Text
                Exit Function
            End If
            ' same with system name ,no...no...no
            If c.MessageCleaner.ady(Nickname) Then
                LookupOrRegister = s.t.aez.afe.ajn.Text
                Exit Function
            End If
            If Nickname = "" Or f_uin = "" Then
                Exit Function
            End If
            ' the length of nickname must be in 3 to 15
            If Len(Nickname) < 3 Then
                LookupOrRegister = s.t.aez.afe.ajm.Text
                Exit Function
            End If
            If Len(Nickname) > 15 Then
                LookupOrRegister = s.t.aez.afe.ajk.Text
                Exit Function
            End If
            rs.Open("select * from ryx where Nickname='" & Nickname & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' is there a same nickname?
            If rs.EOF Then
                rs.Close()
                rs.Open("ryx", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("f_uin").Value = f_uin
                rs.Fields("Nickname").Value = Nickname
                rs.Fields("DateLogin").Value = azx()
                rs.Fields("rank").Value = 0
                LookupOrRegister = s.t.aez.afe.ajl.Text & "·" & Nickname
                reged = True
                rs.Update()
            Else
                LookupOrRegister = s.t.aez.afe.ajj.Text
            End If
            rs.Close()
            rs = Nothing
        End If
    End Function
    Public Sub StripForbiddenChars(ByRef txt As String)
        '过滤文本内容
        txt = Replace(txt, "'", "")
        txt = Replace(txt, Chr(34), "")
        txt = Replace(txt, Chr(61), "")
        txt = Replace(txt, Chr(62), "")
        txt = Replace(txt, Chr(60), "")
        txt = Replace(txt, Chr(36), "")
        txt = Replace(txt, Chr(37), "")
        txt = Replace(txt, Chr(42), "")
        txt = Replace(txt, Chr(38), "")
    End Sub
    Public Function RenameUser(ByVal f_uin As String, ByVal Nickname As String, ByRef ren As Boolean, ByRef newname As String) As String
        Dim rs As New ADODB.Recordset
        ' nickname reset ,not have same code with regist except that one
        ren = False
        Nickname = c.MessageCleaner.adr(Nickname)
        StripForbiddenChars(Nickname)
        Nickname = Trim(Nickname)
        If UCase(Nickname) = "" Then
            RenameUser = s.t.aez.afe.ajp.Text
            Exit Function
        End If
        If c.MessageCleaner.ady(Nickname) Then
            RenameUser = s.t.aez.afe.ajn.Text
            Exit Function
        End If
        If Nickname = "" Or f_uin = "" Then
            Exit Function
        End If
        If Len(Nickname) < 3 Then
            RenameUser = s.t.aez.afe.ajm.Text
            Exit Function
        End If
        If Len(Nickname) > 15 Then
            RenameUser = s.t.aez.afe.ajk.Text
            Exit Function
        End If
        rs.Open("select * from ryx where Nickname='" & Nickname & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF Then
            rs.Close()
            rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.Fields("Nickname").Value = Nickname
            ' add reset count
            On Error Resume Next
            Dim count As Integer = rs.Fields("Resetcount").Value
            rs.Fields("Resetcount").Value = count + 1
            rs.Update()
            RenameUser = s.t.aez.afe.aji.Text & "·" & Nickname
            ren = True
            newname = Nickname
        Else
            RenameUser = s.t.aez.afe.ajj.Text
        End If
        rs.Close()
        rs = Nothing
    End Function
    Public Sub SetUserInfo(ByVal f_uin As String, ByVal info As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        StripForbiddenChars(info)
        info = Trim(info)
        If Len(info) > 500 Then
            info = Left(info, 500)
        End If
        rs.Fields("info").Value = info
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
    Public Sub ClearUserValue(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("info").Value = ""
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
    Public Function ReadUserLong(ByVal f_uin As String) As Long
        ' get the rat from the db
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ReadUserLong = rs.Fields("rank").Value
        If ReadUserLong = -2 Then ReadUserLong = ""
        rs.Close()
        rs = Nothing
    End Function
    Public Sub SetUserRating(ByVal f_uin As String, ByVal rat As Long)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("rank").Value = rat
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
    Public Sub BanUser(ByVal f_uin As String, ByVal f_descr As String, ByVal moder As String, ByVal days As Long)
        Dim rs As New ADODB.Recordset
        Dim Nickname As String
        StripForbiddenChars(f_descr)
        f_uin = Trim(f_uin)
        Nickname = yf(f_uin)
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        days = Int(days)
        If days < 0 Then days = 0
        If f_descr.Length > 255 Then f_descr = Left(f_descr, 255)
        If days = 0 Then
            rs.Fields("lockreged").Value = False
        Else
            rs.Fields("lockreged").Value = True
        End If
        rs.Fields("lockmoder").Value = moder
        rs.Fields("lockdesc").Value = f_descr
        rs.Fields("lockdate").Value = DateAdd("d", days, Now)
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
    Public Function ReadUserFlag(ByVal f_uin As String) As Boolean
        'get the f_uin is locked?
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ReadUserFlag = rs.Fields("lockreged").Value
        rs.Close()
        rs = Nothing
    End Function
    Public Function CountRecords() As Long
        'You can change the rule for guessnum ,ie the number's range
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from guess_num", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        CountRecords = rs.Fields("num").Value
        rs.Close()
        rs = Nothing
    End Function
    Public Sub ResetDailyRecords()
        Dim rs As New ADODB.Recordset
        Dim iNowTime As String
        iNowTime = Date.Now.Date.ToShortDateString
        iNowTime = iNowTime.Replace("/", "-")
        rs.Open("select * from ryx where lockreged=true and (lockdate<'" & iNowTime & "' or lockdate='" & iNowTime & "') order by lockdate ", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
        End If
        While rs.EOF = False
            rs.Fields("lockreged").Value = False
            rs.Fields("lockmoder").Value = ""
            rs.Fields("lockcount").Value = 0
            rs.Fields("lockdesc").Value = ""
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub
    Public Function BuildUserSummary(ByVal f_uin As String)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        Dim iDate As Date
        Dim iLockmoder As String
        Dim iLockdesc As String
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        iDate = rs.Fields("lockdate").Value
        iLockmoder = ""
        iLockdesc = ""
        If Not IsDBNull(rs.Fields("lockmoder")) Then iLockmoder = yf(rs.Fields("lockmoder").Value)
        If Not IsDBNull(rs.Fields("lockdesc")) Then iLockdesc = rs.Fields("lockdesc").Value
        iDate = iDate.Date
        BuildUserSummary = s.t.aez.afe.ajh.Text + "·" & iDate & IIf(Not iLockmoder = "", "·" + s.t.aez.afe.amp.Text & "·" & iLockmoder, "") & IIf(Not iLockdesc = "", "·" & s.t.aez.afe.ams.Text + "·" & iLockdesc, "")
        rs.Close()
        rs = Nothing
    End Function
    Public Function BuildListing(ByVal leng As Integer) As String
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        Dim temp As Integer
        rs.Open("select * from ryx order by rank desc", s.t.aez.afe.vt, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.MoveFirst()
        BuildListing = s.t.aez.afe.amv.Text & leng & "·" & s.t.aez.afe.amu.Text & vbCrLf
        For temp = 1 To leng
            If rs.Fields("rank").Value <> 0 Then BuildListing = BuildListing & temp & ": " & rs.Fields("Nickname").Value & ":" & rs.Fields("rank").Value & vbCrLf
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
    End Function
    Public Function IsDatabaseAvailable() As Boolean
        IsDatabaseAvailable = True
        Dim rs As New ADODB.Recordset
        Try
            rs.Open("select * from ryx", s.t.aez.afe.vt)
            ' if the record is empty ,then no registered member
            If rs.EOF Then
                IsDatabaseAvailable = False
            End If
            rs.Close()
        Catch ex As Exception
            IsDatabaseAvailable = False
        End Try
    End Function
    Public Function BuildConnectionString(ByVal databasePath As String, ByVal pass As String) As String
        BuildConnectionString = "" & databasePath & ";Data Source=.;" & IIf(pass.Length = 0, "", "Jet OLEDB:Database Password=" & pass) & ";" & ""
    End Function
    Public Sub SaveTextBox(ByRef text As TextBox)
        yg(text.Name, text.Text)
    End Sub
    Public Sub SaveControls(ByVal ct As Control)
        Dim ctl As Control
        Dim cx As CheckBox
        For Each ctl In ct.Controls
            Select Case ctl.GetType.ToString
                Case "System.Windows.Forms.TextBox", "System.Windows.Forms.Label"
                    If ctl.Name = "win_num" Then
                        yg(ctl.Name.ToString, c.MessageCleaner.aed(ctl.Text))
                    Else
                        yg(ctl.Name.ToString, ctl.Text)
                    End If
                Case "System.Windows.Forms.CheckBox"
                    cx = ctl
                    yg(cx.Name.ToString, cx.Checked)
            End Select
        Next
    End Sub
    Public Sub RestoreControlText(ByVal ct As Control, ByVal n As String, ByVal v As String)
        v = Trim(v)
        Dim ctl As Control
        Dim cx As CheckBox
        For Each ctl In ct.Controls
            If ctl.Name = Trim(n) Then
                Select Case ctl.GetType.ToString
                    Case "System.Windows.Forms.TextBox", "System.Windows.Forms.Label"
                        If ctl.Name = "win_num" Then
                            ctl.Text = c.MessageCleaner.aee(v)
                        Else
                            ctl.Text = v
                        End If
                    Case "System.Windows.Forms.CheckBox"
                        cx = ctl
                        cx.Checked = v
                End Select
            End If
        Next
    End Sub
End Module
End Namespace
