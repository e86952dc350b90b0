''' <summary>
''' Exercises NicknameRegistry and RecordsetAccess against the database that a fresh window creates
''' in its own folder. Each window test therefore starts the window through Chat.Start inside
''' Chat.Run and closes it at the end. Refusals come back as the text of one of the window's
''' TextBoxes, so expected results are read from those boxes rather than written out. Successful
''' results are such a text joined to the name with "·". Field opens a query and reads one column of
''' the row that Open leaves current.
''' </summary>
Public Class RegistryTests
    Private Function Field(ByVal sql As String, ByVal name As String) As Object
        ' Field uses the default ChatClientForm instance, the same one Chat.Start returns, so it
        ' only works while that window is open.
        Dim access As New Data.RecordsetAccess(My.MyProject.Forms.ChatClientForm.Database)
        access.Open(sql)
        Field = access.GetField(name)
        access.Close()
    End Function

    <Fact> Sub RegisterRefusesBadNicknames()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                Dim reged As Boolean
                ' Text that is only markup gives TextBox3, "чат" inside tags gives TextBox7, two
                ' letters give TextBox6 and sixteen give TextBox12. None of these registers, so
                ' reged stays False.
                Assert.Equal(form.TextBox3.Text, NicknameRegistry.LookupOrRegister("1", " <b></b> ", reged))
                Assert.Equal(form.TextBox7.Text, NicknameRegistry.LookupOrRegister("1", "<i>чат</i>", reged))
                Assert.Equal(form.TextBox6.Text, NicknameRegistry.LookupOrRegister("1", "ab", reged))
                Assert.Equal(form.TextBox12.Text, NicknameRegistry.LookupOrRegister("1", New String("я"c, 16), reged))
                Assert.False(reged)
                ' Tags, the apostrophe and the line break are removed, so this input registers as
                ' "Вася". A second call for UIN 1 returns TextBox8 with the stored name and does
                ' not take "Петя". UIN 2 asking for "Вася" gets TextBox10 and no nickname.
                Assert.Equal(form.TextBox5.Text & "·Вася", NicknameRegistry.LookupOrRegister("1", "<b>Ва'ся</b>" & vbCrLf, reged))
                Assert.True(reged)
                Assert.Equal("Вася", NicknameRegistry.GetNickByUin("1"))
                Assert.Equal(form.TextBox8.Text & "·Вася", NicknameRegistry.LookupOrRegister("1", "Петя", reged))
                Assert.Equal(form.TextBox10.Text, NicknameRegistry.LookupOrRegister("2", "Вася", reged))
                Assert.Equal("", NicknameRegistry.GetNickByUin("2"))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub RenameRefusesBadNicknames()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                Dim reged, ren As Boolean
                Dim newname As String = ""
                NicknameRegistry.LookupOrRegister("1", "Вася", reged)
                NicknameRegistry.LookupOrRegister("2", "Петя", reged)
                ' Renaming gives the same refusals as registering, where "Админ" is refused like
                ' "чат". Taking "Петя", which UIN 2 holds, gives TextBox10.
                Assert.Equal(form.TextBox3.Text, NicknameRegistry.RenameUser("1", "", ren, newname))
                Assert.Equal(form.TextBox7.Text, NicknameRegistry.RenameUser("1", "Админ", ren, newname))
                Assert.Equal(form.TextBox6.Text, NicknameRegistry.RenameUser("1", "Ва", ren, newname))
                Assert.Equal(form.TextBox12.Text, NicknameRegistry.RenameUser("1", New String("я"c, 16), ren, newname))
                Assert.Equal(form.TextBox10.Text, NicknameRegistry.RenameUser("1", "Петя", ren, newname))
                Assert.False(ren)
                Assert.Equal(form.TextBox9.Text & "·Василий", NicknameRegistry.RenameUser("1", "Василий", ren, newname))
                Assert.True(ren)
                Assert.Equal("Василий", newname)
                Assert.Equal("Василий", NicknameRegistry.GetNickByUin("1"))
                ' One successful rename leaves Resetcount at 1, compared as a Long.
                Assert.Equal(1L, Field("select * from ryx where f_uin='1'", "Resetcount"))
                ' For a UIN with no record, RenameUser returns Nothing, leaves ren False and adds
                ' no row. The query then finds no "Гоша" row, and GetField gives "".
                Assert.Null(NicknameRegistry.RenameUser("3", "Гоша", ren, newname))
                Assert.False(ren)
                Assert.Equal("", Field("select * from ryx where Nickname='Гоша'", "f_uin"))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub UserRecordsChange()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                Dim reged As Boolean
                NicknameRegistry.LookupOrRegister("1", "Вася", reged)
                NicknameRegistry.LookupOrRegister("2", "Петя", reged)
                ' Single quotes and angle brackets are removed before the info is stored.
                NicknameRegistry.SetUserInfo("1", "Люблю 'чай' <и> кофе")
                Assert.Equal("Люблю чай и кофе", Field("select * from ryx where f_uin='1'", "info"))
                NicknameRegistry.ClearUserInfo("1")
                Assert.Equal("", Field("select * from ryx where f_uin='1'", "info"))

                NicknameRegistry.SetUserRating("1", 42)
                NicknameRegistry.SetUserRating("2", 7)
                Assert.Equal(42L, NicknameRegistry.ReadUserRating("1"))
                ' BuildTopList(2) joins TextBox50, the count, "·" and TextBox49, then adds one
                ' "place: name:rating" line per user ending in CRLF, higher rating first (42
                ' before 7).
                Assert.Equal(form.TextBox50.Text & "2·" & form.TextBox49.Text & vbCrLf & "1: Вася:42" & vbCrLf & "2: Петя:7" & vbCrLf, NicknameRegistry.BuildTopList(2))

                ' A three-day ban by UIN 2 produces a notice with today's date plus three days,
                ' and the banner's nickname "Петя" and the reason. The expected value uses
                ' Date.Now, so it holds only if the day does not change during the test.
                NicknameRegistry.BanUser("1", "спам", "2", 3)
                Assert.True(NicknameRegistry.IsUserBanned("1"))
                Dim summary As String = NicknameRegistry.BuildBanNotice("1")
                Assert.Equal(form.TextBox1.Text & "·" & Date.Now.Date.AddDays(3) & "·" & form.TextBox4.Text & "·Петя·" & form.TextBox2.Text & "·спам", summary)
                ' LiftExpiredBans keeps a ban whose lockdate is still ahead. Opening with True
                ' gives an updatable recordset, through which lockdate is moved to yesterday, and
                ' after that the ban is lifted.
                NicknameRegistry.LiftExpiredBans()
                Assert.True(NicknameRegistry.IsUserBanned("1"))
                Dim access As New Data.RecordsetAccess(form.Database)
                access.Open("select * from ryx where f_uin='1'", True)
                access.SetField("lockdate", Date.Now.Date.AddDays(-1))
                access.Update()
                access.Close()
                NicknameRegistry.LiftExpiredBans()
                Assert.False(NicknameRegistry.IsUserBanned("1"))
                ' A ban of 0 days leaves the user unbanned.
                NicknameRegistry.BanUser("2", "флуд", "1", 0)
                Assert.False(NicknameRegistry.IsUserBanned("2"))

                ' a user id without a record changes nothing
                NicknameRegistry.SetUserInfo("3", "инфо")
                NicknameRegistry.ClearUserInfo("3")
                NicknameRegistry.BanUser("3", "спам", "1", 3)
                ' An unaliased count(*) column is read by its Jet name "Expr1000". A value of 0 as
                ' Long shows that none of the three calls created a row for UIN 3.
                Assert.Equal(0L, Field("select count(*) from ryx where f_uin='3'", "Expr1000"))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub ConnectionStringCarriesThePassword()
        ' The expected string holds the given path as Data Source, then "Data Source=.", then the
        ' Jet database password entry. An empty password leaves that entry out.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/x/chat.mdb;Data Source=.;Jet OLEDB:Database Password=pw;", NicknameRegistry.BuildConnectionString("/x/chat.mdb", "pw"))
        Assert.DoesNotContain("Password", NicknameRegistry.BuildConnectionString("/x/chat.mdb", ""))
    End Sub

    <Fact> Sub EncodedControlIsSavedAndRestored()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                Dim panel As New Panel
                Dim box As New TextBox With {.Name = "win_num", .Text = "42"}
                panel.Controls.Add(box)
                ' SaveControls stores the box's text under its Name in encoded form, so the stored
                ' value differs from "42". RestoreControlText decodes that value back into the box
                ' of that name.
                NicknameRegistry.SaveControls(panel)
                Dim stored As String = NicknameRegistry.GetStoredValue("win_num")
                Assert.NotEqual("42", stored)
                box.Text = ""
                NicknameRegistry.RestoreControlText(panel, "win_num", stored)
                Assert.Equal("42", box.Text)
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub RecordsetAccessReadsAndChangesTheRightRecord()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                Dim access As New Data.RecordsetAccess(form.Database)
                ' A fresh database has the c_list rows db_version (value "5"), defaults and mats,
                ' which sort in that order. An unset column such as cb_moder reads as "".
                Assert.True(access.Open("SELECT * FROM `c_list` WHERE `cb_sender` = 'db_version'"))
                Assert.Equal("5", access.GetField("cb_value"))
                Assert.Equal("", access.GetField("cb_moder"))
                access.Close()

                Assert.True(access.Open("SELECT * FROM `c_list` ORDER BY `cb_sender`", True))
                Assert.Equal("db_version", access.GetField("cb_sender"))
                ' Move(1) steps one row on from the current row. SetField and Update on the
                ' recordset opened with True change that row in place, and GetStoredValue then
                ' shows that only "defaults" changed.
                Assert.True(access.Move(1))
                Assert.Equal("defaults", access.GetField("cb_sender"))
                Assert.True(access.SetField("cb_value", "2"))
                access.Update()
                access.MoveNext()
                Assert.Equal("mats", access.GetField("cb_sender"))
                access.Close()
                Assert.Equal("2", NicknameRegistry.GetStoredValue("defaults"))
                Assert.Equal("5", NicknameRegistry.GetStoredValue("db_version"))
                ' Open returns False for a table that does not exist, and EOF is then True.
                Assert.False(access.Open("SELECT * FROM `nothing`"))
                Assert.True(access.EOF())
                form.Close()
            End Sub)
    End Sub
End Class
