''' <summary>
''' Starts the window on fresh folders and checks what startup does with what it finds there. On
''' first run it makes a new database. Values changed before closing come back on the next start.
''' Older loose files are imported and then deleted, and a serial file still leaves the licence in
''' demo mode. The window can also hide to the tray and come back. Chat.Shown collects each modal
''' dialog that Chat's timer closes, so its count shows how many messages a start produced.
''' </summary>
Public Class StartTests
    <Fact> Sub FirstStartMakesTheDatabase()
        Chat.Run(
            Sub()
                Dim dir As String = Chat.NewFolder()
                Dim form = Chat.Start(dir)
                ' First start creates chat.mdb in the folder and stores db_version "5" and a guess
                ' range of 100. It also opens exactly one dialog, titled "Первичный запуск", whose
                ' only control text is "OK".
                Assert.True(IO.File.Exists(dir & "/chat.mdb"))
                Assert.Equal("5", NicknameRegistry.GetStoredValue("db_version"))
                Assert.True(NicknameRegistry.IsDatabaseAvailable())
                Assert.Equal(100, NicknameRegistry.ReadGuessRange())
                Assert.Equal({"Первичный запуск: OK"}, Chat.Shown)
                Assert.True(form.Visible)
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub SettingsAndListsComeBackAfterRestart()
        Chat.Run(
            Sub()
                Dim dir As String = Chat.NewFolder()
                Dim form = Chat.Start(dir)
                form.PasswordTextBox.Text = "секрет"
                form.text_admuin.Text = "123456"
                form.TextBox44.Text = "Пока"
                form.cmd_help.Text = "!помощь"
                form.AddReklCheckBox.Checked = True
                form.check_vkill.Checked = True
                ' Answer is set before the click that opens the dialog. The timer then hands that
                ' dialog to this lambda, which fills it and presses OK instead of closing it.
                Chat.Answer = Sub(d As UserCommands.UserCommandDialog)
                                  d.text_usr_cmd.Text = "!музыка"
                                  d.combo_usr_cmd.Text = "файл"
                                  d.text_usr_cmd_path.Text = "/tmp/music.txt"
                                  d.OK_Button.PerformClick()
                              End Sub
                form.MainTabControl.SelectedTab = form.TabPage2
                form.butt_add_uesercmd.PerformClick()
                form.list_srooms.Items.Add("Флуд")
                form.Moderators.Add("Вася")
                form.list_votes.Items.Add("Да")
                form.Counters.Add(7)
                ' The second Chat.Start on the same folder gets a new default instance, which has
                ' to read back everything set above.
                form.Close()

                form = Chat.Start(dir)
                Assert.Equal("секрет", form.PasswordTextBox.Text)
                Assert.Equal("123456", form.text_admuin.Text)
                Assert.Equal("Пока", form.TextBox44.Text)
                Assert.Equal("!помощь", form.cmd_help.Text)
                Assert.True(form.AddReklCheckBox.Checked)
                Assert.True(form.check_vkill.Checked)
                Assert.Equal({"!музыка"}, form.list_user_commands.Items.Cast(Of String))
                ' The user command comes back in Contacts, with the combo text in _uin and the
                ' path in _comment. The counter comes back as a Long.
                Assert.Equal("файл", form.Contacts(0)._uin)
                Assert.Equal("/tmp/music.txt", form.Contacts(0)._comment)
                Assert.Equal({"Флуд"}, form.list_srooms.Items.Cast(Of String))
                Assert.Equal({"Вася"}, form.Moderators)
                Assert.Equal({"Да"}, form.list_votes.Items.Cast(Of String))
                Assert.Equal({7L}, form.Counters)
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub LegacyFilesAreReadAndDeleted()
        Chat.Run(
            Sub()
                Dim dir As String = Chat.NewFolder()
                ' Each legacy file is written line by line before startup. Afterwards only
                ' chat.mdb may remain in the folder.
                write(dir, "run_lock.lock", "utf8")
                IO.File.WriteAllBytes(dir & "/old.mdb", New Byte() {})
                ' The second line is "free_path" followed by the password as EncryptText produces
                ' it, and startup must turn it back into "пароль". The values "111", "Злой" and
                ' "20" come back as the admin UIN, the status and the users limit.
                write(dir, "bazupgrade.bzp", "", "free_path" & MessageCleaner.EncryptText("пароль"), "111", "vik", "", "", "5", "60", "Злой", "30",
                      dir & "\old.mdb", "10", "20", "1", "0", "1", "0", "1", "0")
                write(dir, "mysend.pre", Enumerable.Range(1, 19).Select(Function(i) "!к" & i).ToArray)
                write(dir, "myusers.txt", "!погода", "текст", "погода.txt")
                write(dir, "mymoders.txt", "Петя", "", "Маша")
                write(dir, "sru_body.txt", "Общая", "Флуд")
                write(dir, "mys_k.dll", " ключ ")
                write(dir, "sru_chat_upds.txt", "новое")
                write(dir, "sru_mats.txt", "плохое")
                write(dir, "sru_bases.txt", "базы")
                write(dir, "users_ch_data.txt", Enumerable.Range(1, 76).Select(Function(i) "т" & i).ToArray)
                Dim form = Chat.Start(dir)

                ' The empty old.mdb named inside bazupgrade.bzp and run_lock.lock have to be
                ' removed as well.
                Assert.Empty(IO.Directory.GetFiles(dir).Select(Function(f) IO.Path.GetFileName(f)).Except({"chat.mdb"}))
                Assert.Equal("пароль", form.PasswordTextBox.Text)
                Assert.Equal("111", form.text_admuin.Text)
                Assert.Equal("Злой", form.StatusComboBox.Text)
                Assert.Equal("20", form.text_users_limit.Text)
                Assert.True(form.AddReklCheckBox.Checked And Not form.Check_cityon.Checked And Not form.check_vkill.Checked)
                Assert.Equal(2, Chat.Shown.Count)
                ' The 19 lines of mysend.pre fill the command boxes in order, with the first going
                ' to cmd_ban and the last to cmd_stat. The empty line in mymoders.txt is skipped.
                Assert.Equal("!к1", form.cmd_ban.Text)
                Assert.Equal("!к19", form.cmd_stat.Text)
                Assert.Equal("погода.txt", form.Contacts(0)._comment)
                Assert.Equal({"Петя", "Маша"}, form.Moderators)
                Assert.Equal({"Общая", "Флуд"}, form.list_srooms.Items.Cast(Of String))
                ' The contents of mys_k.dll and the sru_* files end up as stored values. The key
                ' loses its surrounding spaces, and the other values are compared after Trim.
                Assert.Equal("ключ", NicknameRegistry.GetStoredValue("key"))
                Assert.Equal("новое", NicknameRegistry.GetStoredValue("upds").Trim())
                Assert.Equal("плохое", NicknameRegistry.GetStoredValue("mats").Trim())
                Assert.Equal("базы", NicknameRegistry.GetStoredValue("bases").Trim())
                ' The 76 lines of users_ch_data.txt fill TextBox1 through TextBox76.
                Assert.Equal("т1", form.TextBox1.Text)
                Assert.Equal("т76", form.TextBox76.Text)
                form.Close()
            End Sub)
    End Sub

    Private Sub write(ByVal dir As String, ByVal name As String, ByVal ParamArray lines() As String)
        IO.File.WriteAllLines(dir & "/" & name, lines)
    End Sub

    <Fact> Sub LicenceWithoutValidSerialStaysDemo()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                ' Without costs.txt, the licence label shows demo mode and startup opens one
                ' dialog. A costs.txt holding the serial used in CleanerTests still leaves demo
                ' mode, adds a second dialog and is deleted.
                Assert.StartsWith("Программа работает в демо-режиме", form.label_license.Text)
                Assert.Equal(1, Chat.Shown.Count)
                form.Close()

                Dim dir As String = Chat.NewFolder()
                IO.File.WriteAllText(dir & "/costs.txt", "123456-Иван-2026-0000")
                form = Chat.Start(dir)
                Assert.StartsWith("Программа работает в демо-режиме", form.label_license.Text)
                Assert.Equal(2, Chat.Shown.Count)
                Assert.False(IO.File.Exists(dir & "/costs.txt"))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub TrayHidesAndClickShows()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                ' Hiding is waited for, while the tray click is checked at once. The tray click
                ' handler is private, so it is reached by reflection with a single left click.
                form.HideOnTrayButton.PerformClick()
                Assert.True(Chat.WaitFor(Function() Not form.Visible))
                Assert.True(form.TrayIcon.Visible)
                form.GetType.GetMethod("TrayIcon_MouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(form, {form.TrayIcon, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                Assert.True(form.Visible)
                Assert.False(form.TrayIcon.Visible)
                form.Close()
            End Sub)
    End Sub
End Class
