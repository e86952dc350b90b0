''' <summary>
''' Drives the chat client's main window through its controls and public members, and checks lists,
''' fields and text after each step. Each test runs its body inside Chat.Run, opens a form on a
''' fresh folder with Chat.Start, and closes the form at the end. Buttons are pressed with
''' PerformClick. Modal dialogs are answered by the lambda assigned to Chat.Answer, which receives
''' the dialog and presses OK or Cancel.
''' </summary>
Public Class WindowTests
    <Fact> Sub VotesAreCountedAndShown()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                form.list_votes.Items.AddRange({"Да", "Нет"})
                form.Counters.AddRange({3L, 0L})
                ' The assertion below shows that argument 2 raises the second counter, so {3, 0}
                ' becomes {3, 1}.
                form.IncrementCounter(2)
                Assert.Equal({3L, 1L}, form.Counters)
                ' The result box lists every vote as "name: count", and each line ends with CRLF,
                ' including the last one.
                Assert.Equal("Да: 3" & vbCrLf & "Нет: 1" & vbCrLf, form.text_votesres.Text)
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub UserCommandsAreChangedAndDeletedThroughTheDialog()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                form.MainTabControl.SelectedTab = form.TabPage2
                ' The dialog first shows nick, uin and comment, so the backing contact record
                ' holds the command name, the combo text and the file path.
                form.Contacts.Add(New ChatClient.ChatClientForm.ContactRecord With {._nick = "!погода", ._uin = "текст", ._comment = "погода.txt"})
                form.list_user_commands.Items.Add("!погода")
                form.list_user_commands.SelectedIndex = 0
                Dim seen As String = ""
                ' The first answer records the dialog's initial contents, edits the name and then
                ' cancels, so the list must keep the old name.
                Chat.Answer = Sub(d As UserCommands.UserCommandDialog)
                                  seen = d.text_usr_cmd.Text & "|" & d.combo_usr_cmd.Text & "|" & d.text_usr_cmd_path.Text
                                  d.text_usr_cmd.Text = "!прогноз"
                                  d.Cancel_Button.PerformClick()
                              End Sub
                form.butt_mod_uesercmd.PerformClick()
                Assert.Equal("!погода|текст|погода.txt", seen)
                Assert.Equal("!погода", form.list_user_commands.Items(0))
                ' The second answer confirms the rename: the list shows the new name, and the
                ' record keeps its path.
                Chat.Answer = Sub(d As UserCommands.UserCommandDialog)
                                  d.text_usr_cmd.Text = "!прогноз"
                                  d.OK_Button.PerformClick()
                              End Sub
                form.butt_mod_uesercmd.PerformClick()
                Assert.Equal({"!прогноз"}, form.list_user_commands.Items.Cast(Of String))
                Assert.Equal("погода.txt", form.Contacts.Single()._comment)
                ' Deleting removes both the list entry and its backing contact record.
                form.butt_del_uesercmd.PerformClick()
                Assert.Empty(form.list_user_commands.Items)
                Assert.Empty(form.Contacts)
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub UsersMoveToModeratorsAndBackAndAreFiltered()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                form.MainTabControl.SelectedTab = form.TabPage2
                Dim reged As Boolean
                ' The filter matches lowercase "вас" against capitalised nicks, and the results
                ' come back sorted: Василиса lists before Вася even though Вася registered first.
                NicknameRegistry.LookupOrRegister("1", "Вася", reged)
                NicknameRegistry.LookupOrRegister("2", "Василиса", reged)
                NicknameRegistry.LookupOrRegister("3", "Петя", reged)
                form.text_users_filter.Text = "вас"
                Assert.Equal({"Василиса", "Вася"}, form.list_users.Items.Cast(Of String))
                form.list_users.SelectedItem = "Вася"
                ' Moving Вася adds him to Moderators and removes him from the filtered users list.
                form.butt_tomoders.PerformClick()
                Assert.Equal({"Вася"}, form.Moderators)
                Assert.Equal({"Василиса"}, form.list_users.Items.Cast(Of String))
                Assert.Equal({"Вася"}, form.ModersListBox.Items.Cast(Of String))
                ' The moderators list has its own filter, and "пет" hides Вася.
                form.text_moders_filter.Text = "пет"
                Assert.Empty(form.ModersListBox.Items)
                form.text_moders_filter.Text = ""
                form.ModersListBox.SelectedItem = "Вася"
                form.butt_tousers.PerformClick()
                Assert.Empty(form.Moderators)
                ' Moving Вася back restores him to the users list in sorted position.
                Assert.Equal({"Василиса", "Вася"}, form.list_users.Items.Cast(Of String))
                form.Close()
            End Sub)
    End Sub

    <Fact> Sub EachStatusNameSignsOnWithItsStatus()
        Chat.Run(
            Sub()
                Dim form = Chat.Start(Chat.NewFolder())
                ' Points the client at the loopback address on port 1. The final assertion checks
                ' that the client took this address.
                Environment.SetEnvironmentVariable("ICQ_SERVER", "127.0.0.1")
                form.IcqClient.Port = 1
                ' CurStatus is non-public, so it is read by reflection after each sign-on.
                Dim current = GetType(IcqClient.OscConnection).GetField("CurStatus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' Holds one expected status for each combo item, in item order, and the count must
                ' match the item count.
                Dim expected() As IcqClient.OscConnection.UserStatus = {0, 32, 12288, 16384, 20480, 24576, 8193, 1, 4, 16, 2}
                Assert.Equal(expected.Length, form.StatusComboBox.Items.Count)
                For i As Integer = 0 To expected.Length - 1
                    form.StatusComboBox.SelectedIndex = i
                    form.GoOnline()
                    Assert.Equal(expected(i), current.GetValue(form.IcqClient))
                    ' Disconnects after each sign-on so the next pass starts offline.
                    form.Disconnect()
                Next
                Assert.Equal("127.0.0.1", form.IcqClient.Server)
                form.Close()
            End Sub)
    End Sub
End Class
