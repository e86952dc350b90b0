' Manages the chat's user table ryx and the key/value table c_list through the Jet connection held
' in ChatClientForm.Database. It registers and renames nicknames, stores profile info, ratings and
' bans, and builds ban notices and a top list. Nickname checks run in a fixed order:
' CleanNickname, StripForbiddenChars, Trim, the system-name test, length 3 to 15, then uniqueness.
' Most failures return the text of one of the form's text boxes instead of writing. Form controls
' are saved to and restored from c_list by control name. CreateDatabase and the UpgradeToVersion
' subs build the schema and record its version under the key db_version.
Namespace UserNicknames
Partial Module NicknameRegistry
    ''' <summary>
    ''' Returns the stored nickname when f_uin already has a row; otherwise it validates Nickname
    ''' and inserts a row. reged is only ever set to True, on insert, and is never reset here, so
    ''' callers must initialise it.
    ''' </summary>
    Public Function LookupOrRegister(ByVal f_uin As String, ByVal Nickname As String, ByRef reged As Boolean) As String
        Dim rs As New ADODB.Recordset
        ' judge if the nickname is registered with the same f_uin
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' An existing row wins whatever Nickname was passed: the result is TextBox8's text, "·",
        ' and the stored name.
        If Not rs.EOF Then
            ' yeah, the person is yet registered,so return a remind text
            LookupOrRegister = My.Forms.ChatClientForm.TextBox8.Text + "·" & rs.Fields("Nickname").Value
            rs.Close()
            Exit Function
        Else
            rs.Close()
            ' Stripping comes before Trim so spaces exposed by removed characters are trimmed too,
            ' e.g. "' abc'" becomes " abc" and then "abc".
            Nickname = MessageCleaner.CleanNickname(Nickname)
            StripForbiddenChars(Nickname)
            Nickname = Trim(Nickname)
            ' spaces can not be the first or last character
            If UCase(Nickname) = "" Then
                LookupOrRegister = My.Forms.ChatClientForm.TextBox3.Text
                Exit Function
            End If
            ' same with system name ,no...no...no
            If MessageCleaner.IsSystemName(Nickname) Then
                LookupOrRegister = My.Forms.ChatClientForm.TextBox7.Text
                Exit Function
            End If
            ' Nickname cannot be empty here, so only an empty f_uin exits, and the function then
            ' returns Nothing with no message.
            If Nickname = "" Or f_uin = "" Then
                Exit Function
            End If
            ' the length of nickname must be in 3 to 15
            If Len(Nickname) < 3 Then
                LookupOrRegister = My.Forms.ChatClientForm.TextBox6.Text
                Exit Function
            End If
            If Len(Nickname) > 15 Then
                LookupOrRegister = My.Forms.ChatClientForm.TextBox12.Text
                Exit Function
            End If
            ' Nickname is concatenated without doubling quotes because StripForbiddenChars has
            ' already removed every single quote.
            rs.Open("select * from ryx where Nickname='" & Nickname & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' is there a same nickname?
            If rs.EOF Then
                rs.Close()
                ' The whole table is opened by name to append a row. New users start at rank 0,
                ' and DateLogin is the registration time.
                rs.Open("ryx", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("f_uin").Value = f_uin
                rs.Fields("Nickname").Value = Nickname
                rs.Fields("DateLogin").Value = Now
                rs.Fields("rank").Value = 0
                LookupOrRegister = My.Forms.ChatClientForm.TextBox5.Text & "·" & Nickname
                reged = True
                rs.Update()
            Else
                LookupOrRegister = My.Forms.ChatClientForm.TextBox10.Text
            End If
            rs.Close()
            rs = Nothing
        End If
    End Function
    ''' <summary>
    ''' Removes every occurrence of the single quote and eight other characters, one Replace per
    ''' character. txt is ByRef, so the caller's variable is changed in place.
    ''' </summary>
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
    ''' <summary>
    ''' Runs the same validation as LookupOrRegister, but checks that the name is free before
    ''' looking up f_uin, and needs an existing row. ren starts False and newname is set only on
    ''' success; with no row the result is Nothing.
    ''' </summary>
    Public Function RenameUser(ByVal f_uin As String, ByVal Nickname As String, ByRef ren As Boolean, ByRef newname As String) As String
        Dim rs As New ADODB.Recordset
        ' nickname reset ,not have same code with regist except that one
        ren = False
        Nickname = MessageCleaner.CleanNickname(Nickname)
        StripForbiddenChars(Nickname)
        Nickname = Trim(Nickname)
        If UCase(Nickname) = "" Then
            RenameUser = My.Forms.ChatClientForm.TextBox3.Text
            Exit Function
        End If
        If MessageCleaner.IsSystemName(Nickname) Then
            RenameUser = My.Forms.ChatClientForm.TextBox7.Text
            Exit Function
        End If
        If Nickname = "" Or f_uin = "" Then
            Exit Function
        End If
        If Len(Nickname) < 3 Then
            RenameUser = My.Forms.ChatClientForm.TextBox6.Text
            Exit Function
        End If
        If Len(Nickname) > 15 Then
            RenameUser = My.Forms.ChatClientForm.TextBox12.Text
            Exit Function
        End If
        rs.Open("select * from ryx where Nickname='" & Nickname & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Any row holding the name counts as taken, including the caller's own current name, which
        ' gives TextBox10's text.
        If rs.EOF Then
            rs.Close()
            rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF Then
                ' not registered: no record to rename
                rs.Close()
                Exit Function
            End If
            rs.Fields("Nickname").Value = Nickname
            ' add reset count
            On Error Resume Next
            Dim count As Integer = rs.Fields("Resetcount").Value
            rs.Fields("Resetcount").Value = count + 1
            rs.Update()
            RenameUser = My.Forms.ChatClientForm.TextBox9.Text & "·" & Nickname
            ren = True
            newname = Nickname
        Else
            RenameUser = My.Forms.ChatClientForm.TextBox10.Text
        End If
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' The row is opened before info is cleaned. When f_uin has no row, the cleaned text is
    ''' discarded.
    ''' </summary>
    Public Sub SetUserInfo(ByVal f_uin As String, ByVal info As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        StripForbiddenChars(info)
        info = Trim(info)
        ' Keeps the first 500 characters, e.g. a 620-character text is cut to 500.
        If Len(info) > 500 Then
            info = Left(info, 500)
        End If
        If Not rs.EOF Then
            rs.Fields("info").Value = info
            rs.Update()
        End If
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Writes an empty string rather than a null, so readers see "" afterwards.
    ''' </summary>
    Public Sub ClearUserInfo(ByVal f_uin As String)
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            rs.Fields("info").Value = ""
            rs.Update()
        End If
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' The value -2 is the rank CreateDatabase gives the chat's own record, and it is reported as
    ''' 0. Because errors are skipped, a missing row or a null rank also leaves the result at 0.
    ''' </summary>
    Public Function ReadUserRating(ByVal f_uin As String) As Long
        ' get the rat from the db
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ReadUserRating = rs.Fields("rank").Value
        If ReadUserRating = -2 Then ReadUserRating = 0
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Errors are skipped, so an unknown f_uin writes nothing and raises nothing.
    ''' </summary>
    Public Sub SetUserRating(ByVal f_uin As String, ByVal rat As Long)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.Fields("rank").Value = rat
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Records a ban ending days from now, e.g. days = 3 sets lockdate to three days after this
    ''' call. Negative days are clamped to 0, and 0 clears lockreged but still writes the moderator,
    ''' reason and date.
    ''' </summary>
    Public Sub BanUser(ByVal f_uin As String, ByVal f_descr As String, ByVal moder As String, ByVal days As Long)
        Dim rs As New ADODB.Recordset
        Dim Nickname As String
        StripForbiddenChars(f_descr)
        f_uin = Trim(f_uin)
        Nickname = GetNickByUin(f_uin)
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        days = Int(days)
        If days < 0 Then days = 0
        ' The cut to 255 characters matches lockdesc's text(255) column in CreateDatabase.
        If f_descr.Length > 255 Then f_descr = Left(f_descr, 255)
        If rs.EOF Then
            ' not registered: no record to ban
            rs.Close()
            Exit Sub
        End If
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
    ''' <summary>
    ''' Errors are skipped, so a missing row or a null lockreged yields False.
    ''' </summary>
    Public Function IsUserBanned(ByVal f_uin As String) As Boolean
        'get the f_uin is locked?
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        IsUserBanned = rs.Fields("lockreged").Value
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Reads num from the first row of guess_num, which UpgradeToVersion4 seeds with 100. The
    ''' result is 0 if the table is missing or empty.
    ''' </summary>
    Public Function ReadGuessRange() As Long
        'You can change the rule for guessnum ,ie the number's range
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        rs.Open("select * from guess_num", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ReadGuessRange = rs.Fields("num").Value
        rs.Close()
        rs = Nothing
    End Function
    Public Sub LiftExpiredBans()
        Dim rs As New ADODB.Recordset
        Dim iNowTime As String
        ' Today's short date string has "/" replaced by "-" and is compared with lockdate as a
        ' quoted literal, selecting bans dated today or earlier.
        iNowTime = Date.Now.Date.ToShortDateString
        iNowTime = iNowTime.Replace("/", "-")
        rs.Open("select * from ryx where lockreged=true and (lockdate<'" & iNowTime & "' or lockdate='" & iNowTime & "') order by lockdate ", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            rs.MoveFirst()
        End If
        ' Each matching row is unlocked, with moderator, reason and lockcount reset, before
        ' MoveNext. lockdate itself is left unchanged.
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
    ''' <summary>
    ''' The return type is undeclared, so the result is an Object holding a string. lockmoder holds
    ''' a uin and is shown as that user's nickname through GetNickByUin.
    ''' </summary>
    Public Function BuildBanNotice(ByVal f_uin As String)
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        Dim iDate As Date
        Dim iLockmoder As String
        Dim iLockdesc As String
        rs.Open("select * from ryx where f_uin='" & Replace(f_uin, "'", "''") & "'", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        iDate = rs.Fields("lockdate").Value
        iLockmoder = ""
        iLockdesc = ""
        If Not IsDBNull(rs.Fields("lockmoder").Value) Then iLockmoder = GetNickByUin(rs.Fields("lockmoder").Value)
        If Not IsDBNull(rs.Fields("lockdesc").Value) Then iLockdesc = rs.Fields("lockdesc").Value
        iDate = iDate.Date
        ' The moderator and reason parts are appended only when non-empty. With both null the
        ' notice is just TextBox1's text, "·", and the date.
        BuildBanNotice = My.Forms.ChatClientForm.TextBox1.Text + "·" & iDate & IIf(Not iLockmoder = "", "·" + My.Forms.ChatClientForm.TextBox4.Text & "·" & iLockmoder, "") & IIf(Not iLockdesc = "", "·" & My.Forms.ChatClientForm.TextBox2.Text + "·" & iLockdesc, "")
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Builds a header from TextBox50's text, leng and TextBox49's text, then walks leng rows in
    ''' descending rank. Rows with rank 0 are skipped but still use up a position, so the numbering
    ''' can jump, e.g. 1, 3. Errors from running past the last row are ignored.
    ''' </summary>
    Public Function BuildTopList(ByVal leng As Integer) As String
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        Dim temp As Integer
        rs.Open("select * from ryx order by rank desc", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.MoveFirst()
        BuildTopList = My.Forms.ChatClientForm.TextBox50.Text & leng & "·" & My.Forms.ChatClientForm.TextBox49.Text & vbCrLf
        For temp = 1 To leng
            If rs.Fields("rank").Value <> 0 Then BuildTopList = BuildTopList & temp & ": " & rs.Fields("Nickname").Value & ":" & rs.Fields("rank").Value & vbCrLf
            rs.MoveNext()
        Next
        rs.Close()
        rs = Nothing
    End Function
    ''' <summary>
    ''' Reports False both when the query fails and when ryx has no rows.
    ''' </summary>
    Public Function IsDatabaseAvailable() As Boolean
        IsDatabaseAvailable = True
        Dim rs As New ADODB.Recordset
        Try
            rs.Open("select * from ryx", My.Forms.ChatClientForm.Database)
            ' if the record is empty ,then no registered member
            If rs.EOF Then
                IsDatabaseAvailable = False
            End If
            rs.Close()
        Catch ex As Exception
            IsDatabaseAvailable = False
        End Try
    End Function
    ''' <summary>
    ''' Adds the Jet password part only when pass is non-empty.
    ''' </summary>
    Public Function BuildConnectionString(ByVal databasePath As String, ByVal pass As String) As String
        BuildConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & databasePath & ";Data Source=.;" & IIf(pass.Length = 0, "", "Jet OLEDB:Database Password=" & pass) & ";" & ""
    End Function
    Public Sub SaveTextBox(ByRef text As TextBox)
        SetStoredValue(text.Name, text.Text)
    End Sub
    ''' <summary>
    ''' Saves only direct child controls, matched by exact type name. win_num is passed through
    ''' EncryptText first, and check boxes store Checked converted to a string.
    ''' </summary>
    Public Sub SaveControls(ByVal ct As Control)
        Dim ctl As Control
        Dim cx As CheckBox
        For Each ctl In ct.Controls
            Select Case ctl.GetType.ToString
                Case "System.Windows.Forms.TextBox", "System.Windows.Forms.Label"
                    If ctl.Name = "win_num" Then
                        SetStoredValue(ctl.Name, MessageCleaner.EncryptText(ctl.Text))
                    Else
                        SetStoredValue(ctl.Name, ctl.Text)
                    End If
                Case "System.Windows.Forms.CheckBox"
                    cx = ctl
                    SetStoredValue(cx.Name, cx.Checked)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The inverse of SaveControls for one name. The string is converted back to Boolean for check
    ''' boxes, and win_num is decrypted.
    ''' </summary>
    Public Sub RestoreControlText(ByVal ct As Control, ByVal n As String, ByVal v As String)
        v = Trim(v)
        Dim ctl As Control
        Dim cx As CheckBox
        For Each ctl In ct.Controls
            If ctl.Name = Trim(n) Then
                Select Case ctl.GetType.ToString
                    Case "System.Windows.Forms.TextBox", "System.Windows.Forms.Label"
                        If ctl.Name = "win_num" Then
                            ctl.Text = MessageCleaner.DecryptText(v)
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
    ''' <summary>
    ''' Binds value as a single adVarWChar input of up to 255 characters, so no quoting is needed.
    ''' The caller owns the returned editable recordset and must close it.
    ''' </summary>
    Private Function OpenWithParameter(ByVal sql As String, ByVal value As String) As ADODB.Recordset
        ' the recordset of a query with one ? parameter, editable
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = My.Forms.ChatClientForm.Database
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("value", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, value))
        OpenWithParameter = New ADODB.Recordset
        OpenWithParameter.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
    End Function
    ''' <summary>
    ''' Appending "" turns a null field into "". Errors are skipped, so a failed query also gives
    ''' "".
    ''' </summary>
    Private Function ReadWithParameter(ByVal sql As String, ByVal value As String, ByVal field As String) As String
        ' the field of the first record, "" when none
        On Error Resume Next
        ReadWithParameter = ""
        Dim rs As ADODB.Recordset = OpenWithParameter(sql, value)
        If Not rs.EOF Then ReadWithParameter = rs.Fields(field).Value & ""
        rs.Close()
    End Function
    Public Function GetStoredValue(ByVal key As String) As String
        GetStoredValue = ReadWithParameter("select * from c_list where cb_sender=?", key, "cb_value")
    End Function
    ''' <summary>
    ''' Works as an upsert: a missing key gets a new row, otherwise the first match is overwritten.
    ''' cb_moder is never set here.
    ''' </summary>
    Public Sub SetStoredValue(ByVal key As String, ByVal value As String)
        Dim rs As ADODB.Recordset = OpenWithParameter("select * from c_list where cb_sender=?", key)
        If rs.EOF Then
            rs.AddNew()
            rs.Fields("cb_sender").Value = key
        End If
        rs.Fields("cb_value").Value = value
        rs.Update()
        rs.Close()
    End Sub
    ''' <summary>
    ''' Gives "" when f_uin has no row, which makes BuildBanNotice drop the moderator part.
    ''' </summary>
    Public Function GetNickByUin(ByVal f_uin As String) As String
        GetNickByUin = ReadWithParameter("select * from ryx where f_uin=?", f_uin, "Nickname")
    End Function
    ''' <summary>
    ''' Each create statement's error is skipped, so tables that already exist are left as they are.
    ''' </summary>
    Public Sub CreateDatabase()
        ' the base tables and the chat's own record; harmless on an existing database
        On Error Resume Next
        Dim db As ADODB.Connection = My.Forms.ChatClientForm.Database
        db.Execute("create table ryx (f_uin text(20), Nickname text(50), DateLogin datetime, rank long, Resetcount long, info longtext, lockreged bit, lockmoder text(20), lockdesc text(255), lockdate datetime, lockcount long)")
        db.Execute("create table c_list (cb_sender text(255), cb_value longtext, cb_moder bit)")
        db.Execute("create table c_cmds (nick text(255), uin text(255), comment text(255))")
        db.Execute("create table c_rooms (room text(255))")
        db.Execute("create table c_moders (moder text(255))")
        Dim rs As New ADODB.Recordset
        rs.Open("ryx", db, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        ' The chat's own record uses the form's UIN, the first system name, and rank -2, which
        ' ReadUserRating shows as 0.
        rs.Fields("f_uin").Value = My.Forms.ChatClientForm.text_UIN.Text
        rs.Fields("Nickname").Value = MessageCleaner.SystemNames(0)
        rs.Fields("DateLogin").Value = Now
        rs.Fields("rank").Value = -2
        rs.Update()
        rs.Close()
    End Sub
    ''' <summary>
    ''' Errors are skipped, so db_version becomes 3 even when the deals table already exists. count
    ''' is bracketed to quote the identifier in the SQL.
    ''' </summary>
    Public Sub UpgradeToVersion3()
        On Error Resume Next
        My.Forms.ChatClientForm.Database.Execute("create table deals (id long, uin text(20), ware text(50), [count] long)")
        SetStoredValue("db_version", "3")
    End Sub
    Public Sub UpgradeToVersion4()
        ' the range of the guess game
        On Error Resume Next
        Dim rs As New ADODB.Recordset
        My.Forms.ChatClientForm.Database.Execute("create table guess_num (num long)")
        rs.Open("guess_num", My.Forms.ChatClientForm.Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Seeds the guess range that ReadGuessRange returns with 100.
        rs.AddNew("num", 100)
        rs.Update()
        rs.Close()
        SetStoredValue("db_version", "4")
    End Sub
    ''' <summary>
    ''' Creates c_votes and records version 5, again with errors skipped.
    ''' </summary>
    Public Sub UpgradeToVersion5()
        On Error Resume Next
        My.Forms.ChatClientForm.Database.Execute("create table c_votes (vote_id long, vote_name text(255), vote_count long)")
        SetStoredValue("db_version", "5")
    End Sub
End Module
End Namespace
