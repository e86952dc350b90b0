' Runs a chat bot on a messaging account: it keeps settings, contacts, rooms, moderators and votes
' in a local database file, signs on through IcqClient, and sends queued replies one per timer
' tick. On load it opens the database and fills controls and lists from it, then imports any
' leftover text files from the startup folder and deletes each one after reading it. With no
' command-line arguments it signs on and hides to the tray. On close it writes the in-memory lists
' back to their tables. Outgoing text goes through SendMessageChunked and QueueMessage into
' chatter_msgs, and SenderTimer_Tick sends from there only while chatter_sends_now is set by
' GoOnline and cleared by Disconnect.
Imports UserNicknames

Namespace ChatClient
    Partial Public Class ChatClientForm

        ''' <summary>
        ''' Ends with a backslash, so every file name in this form is appended to it directly.
        ''' </summary>
        Public Shared StartupFolder As String = System.Windows.Forms.Application.StartupPath & "\"
        Private UpdateMessageUrl As String = "http://updates.example/messages/1.3"
        ''' <summary>
        ''' Holds the UIN decoded from a valid serial in costs.txt during Load, and stays empty
        ''' otherwise.
        ''' </summary>
        Private RegisteredUin As String = ""
        Private msg_register_serial As String = "Введен регистрационный ключ, дающий неограниченное использование чата на UIN "
        Private BezimitkaTextVKach As String = "Программа работает в демо-режиме: максимальное число зарегистрированных пользователей = 10. Для снятия этого ограничения необходимо приобрести ключ (вкладка о программе -> `Как купить`)"
        Public IsDemoMode As Boolean = False
        Private city_name As String = "        "
        ''' <summary>
        ''' Separator placed between a reply and the stored "rekl" text when SendMessageChunked
        ''' appends it.
        ''' </summary>
        Private rekl_delim As String = "        "
        ''' <summary>
        ''' Highest index of a room's message array: ChatRoom.New makes slots 0..30, which is 31
        ''' entries, and AddRoomMessage always puts the newest one in slot 30.
        ''' </summary>
        Private Const Last_Room_Message = 30
        Dim chatter_last_param_sended As String
        Public Moderators As List(Of String) = New List(Of String)
        Dim temp_tim As Integer
        Dim LASTMSGCHECKER As Byte
        Dim LastMsgCopyChecker As Long
        Dim last_MSG_check_id As Long
        Dim chatter_sended_email As Boolean
        Dim wait_answer_param As Long
        Private update_message_shown As Boolean = False
        Private is_loading As Boolean
        Dim settimer_time As Date = Date.Now
        ''' <summary>
        ''' Opened in Load and closed and released in FormClosed; every recordset in this form reads
        ''' or writes through it.
        ''' </summary>
        Public Database As ADODB.Connection
        ''' <summary>
        ''' Declared WithEvents so the Handles IcqClient.* clauses below bind to its message, error
        ''' and logout events.
        ''' </summary>
        Public WithEvents IcqClient As New Global.IcqClient.OscConnection
        ''' <summary>
        ''' Kept parallel to list_user_commands.Items: index i in both refers to the same record,
        ''' and load, add, edit and delete all change the two in step.
        ''' </summary>
        Public Contacts As New List(Of ContactRecord)
        ''' <summary>
        ''' Encoding used to read the migration text files; it starts as code page 1251 and
        ''' run_lock.lock can switch it to UTF-8 for this run.
        ''' </summary>
        Public FileEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(1251)

        ''' <summary>
        ''' The queue array is declared with this upper bound, giving indices 0..200; the queue code
        ''' uses only slots 1..200.
        ''' </summary>
        Const CHATTER_COUNT_WAITED = 200
        ''' <summary>
        ''' Cleared on every Disconnect; GetLastRoomMessage and get_rooms_all_msg index rooms by
        ''' their position here.
        ''' </summary>
        Private list_rooms_chats As New List(Of ChatRoom)
        ''' <summary>
        ''' Participants addressed by BroadcastMessage and RejectRequest; FindRequestIndex looks
        ''' them up by UIN.
        ''' </summary>
        Public Requests As New List(Of ChatRequest)
        ''' <summary>
        ''' Send queue: slot 1 holds the newest message and higher slots hold older ones, and an
        ''' empty _uin marks a free slot.
        ''' </summary>
        Private chatter_msgs(CHATTER_COUNT_WAITED) As OutgoingMessage
        Private chatter_time_on As System.TimeSpan
        Private CHATTER_TIMER_ONLINE_beg As Long
        Private chatter_last_online_sends As Long
        Private chatter_timer_pinger_online As Long
        Private chatter_lidlab_stop As Boolean
        ''' <summary>
        ''' Gate for SenderTimer_Tick; while False, queued messages stay in chatter_msgs and are not
        ''' lost.
        ''' </summary>
        Private chatter_sends_now As Boolean = False
        Private loaded_key_text As String
        ''' <summary>
        ''' Parallel to list_votes.Items by position; IncrementCounter takes a 1-based id into this
        ''' list.
        ''' </summary>
        Public Counters As New List(Of Long)
        Private current_newsender_id As Long = 0
        Private chatter_news_cities As New List(Of String)
        Private last_news_string As String
        Private last_news_sended_i As DateTime
        Private old_newsender_id As Long
        Private last_admmsg_time As DateTime

        Public Sub New()
            InitializeComponent()
        End Sub

#Region "form load"

        Private Sub ChatClientForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Stays True until the last line of Load, so it marks the period in which controls are
            ' being filled from stored data.
            is_loading = True
            newssend.BringToFront()

            ' The lock file's text picks the encoding for every later file read in this load:
            ' "utf8" or "utf-8" in any case gives UTF-8, and anything else gives code page 1251.
            ' The file is deleted, so the next run starts from the default again.
            If IO.File.Exists(StartupFolder & "run_lock.lock") Then
                Dim l_content As String
                l_content = MessageCleaner.ReadFileText(StartupFolder & "run_lock.lock")
                Select Case LCase(l_content)
                    Case "utf8", "utf-8"
                        FileEncoding = System.Text.Encoding.UTF8
                    Case Else
                        FileEncoding = System.Text.Encoding.GetEncoding(1251)
                End Select
                IO.File.Delete(StartupFolder & "run_lock.lock")
            End If


            ' Upgrade file with a fixed line order: the first line is skipped, the second is the
            ' password, then the remaining settings follow in the exact order read below, with two
            ' more lines skipped after text_vikid.
            If IO.File.Exists(StartupFolder & "bazupgrade.bzp") Then
                Activate()
                MsgBox("Найден файл обновления. Сейчас настройки и база данных будут перенесены в новую базу данных.", MsgBoxStyle.Information, "Обновление")
                Dim fstream As New IO.FileStream(StartupFolder & "bazupgrade.bzp", IO.FileMode.Open)
                Dim fread As New IO.StreamReader(fstream, FileEncoding)
                fread.ReadLine()
                Dim temp_path_f As String = fread.ReadLine()
                ' "free_path" is nine characters, so for "free_pathABC" Mid from position 10 with
                ' length 12-9 yields "ABC", which is then passed to DecryptText.
                If Strings.Left(temp_path_f, 9) = "free_path" Then
                    temp_path_f = MessageCleaner.DecryptText(Mid(temp_path_f, 10, temp_path_f.Length - 9))
                End If
                PasswordTextBox.Text = temp_path_f
                text_admuin.Text = fread.ReadLine()
                text_vikid.Text = fread.ReadLine()
                fread.ReadLine()
                fread.ReadLine()
                text_msglimit.Text = fread.ReadLine()
                text_timchat.Text = fread.ReadLine()
                StatusComboBox.Text = fread.ReadLine()
                text_TIMEOUT.Text = fread.ReadLine()
                text_BasePath.Text = fread.ReadLine()
                text_rooms_limit.Text = fread.ReadLine()
                text_users_limit.Text = fread.ReadLine()
                ' Val of each flag line decides the check box: "1" or any other nonzero number
                ' checks it, while "0", an empty line or text not starting with a digit gives 0
                ' and unchecks it.
                AddReklCheckBox.Checked = (Val(fread.ReadLine()) <> 0)
                Check_cityon.Checked = (Val(fread.ReadLine()) <> 0)
                check_antimat.Checked = (Val(fread.ReadLine()) <> 0)
                Check_onoff.Checked = (Val(fread.ReadLine()) <> 0)
                Check_killpust.Checked = (Val(fread.ReadLine()) <> 0)
                check_vkill.Checked = (Val(fread.ReadLine()) <> 0)
                fread.Close()
                fstream.Close()
                ' Moves the old database named in the upgrade file to chat.mdb in the startup
                ' folder before the path box is pointed there. Move fails if chat.mdb already
                ' exists.
                IO.File.Move(text_BasePath.Text, StartupFolder & "chat.mdb")
                Activate()
                MsgBox("Обновление до новой базы данных завершено. Можете проверить все опции после перезагрузки программы.", MsgBoxStyle.Information, "Обновление")
                text_BasePath.Text = StartupFolder & "chat.mdb"
                IO.File.Delete(StartupFolder & "bazupgrade.bzp")
            End If
            ' On first start, when no path is set and no chat.mdb exists, writes the embedded
            ' empty database so the Open below has a file to open.
            If text_BasePath.Text = "" And Not IO.File.Exists(StartupFolder & "chat.mdb") Then
                IO.File.WriteAllBytes(StartupFolder & "chat.mdb", EmbeddedResources.EmptyDatabase)
                Activate()
                MsgBox("Распаковываем пустую базу данных... ", MsgBoxStyle.Information, "Первичный запуск")
            End If
            ' Whatever path was restored or imported, the database used is always chat.mdb in the
            ' startup folder.
            text_BasePath.Text = StartupFolder & "chat.mdb"

            'путь к базе
            Database = New ADODB.Connection
            Database.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & text_BasePath.Text & ";", "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)

            ' If the connection did not open, the form cannot read or save anything, so it shows
            ' the error and quits before any table is touched.
            If Database.State <> ADODB.ObjectStateEnum.adStateOpen Then
                Activate()
                MsgBox("В папке с программой не требуется наличие базы данных ACCESS. Файл chat.mdb будет создан автоматически. Если он уже был создан - в оперативной памяти хранится 0 байт по причине запрета на чтение/запись/удаление этого файла, если он лочится этой программой. Поставьте программу в исключение брандмауэра или используйте антивирус.", MsgBoxStyle.Critical, "Многократный запуск чата")
                Application.Exit()
                Exit Sub
            End If

            LoadStyleSheet()
            ' Existing database: reload saved state. Otherwise CreateDatabase builds the tables,
            ' and the lists stay empty.
            If NicknameRegistry.IsDatabaseAvailable() Then
                Dim adoRS As New Global.Data.RecordsetAccess(Database)
                ' Each c_list row is a name/value pair; it is offered to each of these eight
                ' containers so a saved control text is restored wherever that control sits.
                ' FormClosed saves the same eight containers.
                adoRS.Open("SELECT * FROM `c_list`  WHERE 1 = 1 ", False)
                While Not adoRS.EOF()
                    Dim c_nm As String = adoRS.GetField("cb_sender")
                    Dim c_uin As String = adoRS.GetField("cb_value")
                    NicknameRegistry.RestoreControlText(FirstTabPage, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(TabPage2, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(TabPage8, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(CommandPanel, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(interface_box, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(dialog_golo, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(Group_vic, c_nm, c_uin)
                    NicknameRegistry.RestoreControlText(group_alerts, c_nm, c_uin)
                    adoRS.MoveNext()
                End While
                adoRS.Close()

                ' Rows become Contacts entries and list entries in the same order, which keeps the
                ' two collections parallel.
                adoRS.Open("SELECT * FROM `c_cmds`", False)
                While Not adoRS.EOF()
                    Dim contact As ContactRecord
                    contact._nick = Trim(adoRS.GetField("nick"))
                    contact._uin = Trim(adoRS.GetField("uin"))
                    contact._comment = Trim(adoRS.GetField("comment"))
                    Contacts.Add(contact)
                    list_user_commands.Items.Add(contact._nick)
                    adoRS.MoveNext()
                End While
                adoRS.Close()

                adoRS.Open("SELECT * FROM `c_rooms`", False)
                While Not adoRS.EOF()
                    list_srooms.Items.Add(Trim(adoRS.GetField("room")))
                    adoRS.MoveNext()
                End While
                adoRS.Close()

                adoRS.Open("SELECT * FROM `c_moders`", False)
                While Not adoRS.EOF()
                    Moderators.Add(Trim(adoRS.GetField("moder")))
                    adoRS.MoveNext()
                End While
                adoRS.Close()

                ' Ordering by vote_id restores the saved order, in which vote_id is position+1, so
                ' list_votes, Counters and the 1-based ids used by IncrementCounter stay aligned.
                adoRS.Open("SELECT * FROM `c_votes` ORDER BY `vote_id`", False)
                While Not adoRS.EOF()
                    list_votes.Items.Add(Trim(adoRS.GetField("vote_name")))
                    Counters.Add(CLng(adoRS.GetField("vote_count")))
                    adoRS.MoveNext()
                End While
                adoRS.Close()
                adoRS = Nothing
            Else
                NicknameRegistry.CreateDatabase()
            End If

            ' Each test re-reads db_version, so when an upgrade raises the stored version the
            ' following tests see the new value and an old database can pass through several
            ' upgrades in one load.
            If Val(NicknameRegistry.GetStoredValue("db_version")) < 3 Then
                NicknameRegistry.UpgradeToVersion3()
            End If
            If CDbl(NicknameRegistry.GetStoredValue("db_version")) < 4 Then
                NicknameRegistry.UpgradeToVersion4()
            End If
            If CDbl(NicknameRegistry.GetStoredValue("db_version")) < 5 Then
                NicknameRegistry.UpgradeToVersion5()
            End If

            ' Runs after Moderators is loaded because the user list it builds leaves out
            ' moderators.
            LoadUsersFilter()

            ' Imports command texts from a one-per-line file in this fixed order, then deletes the
            ' file so the import happens once.
            If IO.File.Exists(StartupFolder & "mysend.pre") Then
                Dim fstream As New IO.FileStream(StartupFolder & "mysend.pre", IO.FileMode.Open)
                Dim fread As New IO.StreamReader(fstream, FileEncoding)
                cmd_ban.Text = fread.ReadLine()
                cmd_exit.Text = fread.ReadLine()
                cmd_go.Text = fread.ReadLine()
                cmd_help.Text = fread.ReadLine()
                cmd_kik.Text = fread.ReadLine()
                cmd_read_info.Text = fread.ReadLine()
                cmd_reg.Text = fread.ReadLine()
                cmd_rename.Text = fread.ReadLine()
                cmd_room_create.Text = fread.ReadLine()
                cmd_room_go.Text = fread.ReadLine()
                cmd_rules.Text = fread.ReadLine()
                cmd_set_info.Text = fread.ReadLine()
                cmd_setcity.Text = fread.ReadLine()
                cmd_sup.Text = fread.ReadLine()
                cmd_users_all.Text = fread.ReadLine()
                cmd_users_room.Text = fread.ReadLine()
                text_topl.Text = fread.ReadLine()
                cmd_top.Text = fread.ReadLine()
                cmd_stat.Text = fread.ReadLine()
                fread.Close()
                fstream.Close()
                IO.File.Delete(StartupFolder & "mysend.pre")
            End If


            ' Records come in triples of nick, UIN and comment lines and are appended after the
            ' ones loaded from the database, in both Contacts and the list.
            If IO.File.Exists(StartupFolder & "myusers.txt") Then
                Dim fstream As New IO.FileStream(StartupFolder & "myusers.txt", IO.FileMode.Open)
                Dim fread As New IO.StreamReader(fstream, FileEncoding)

                While Not fread.EndOfStream
                    Dim uin_add As ContactRecord
                    uin_add._nick = fread.ReadLine()
                    uin_add._uin = fread.ReadLine()
                    uin_add._comment = fread.ReadLine()
                    Contacts.Add(uin_add)

                    list_user_commands.Items.Add(uin_add._nick)

                End While
                fread.Close()
                fstream.Close()
                IO.File.Delete(StartupFolder & "myusers.txt")
            End If


            ' One moderator per line; blank lines are skipped.
            If IO.File.Exists(StartupFolder & "mymoders.txt") Then
                Dim fstream As New IO.FileStream(StartupFolder & "mymoders.txt", IO.FileMode.Open)
                Dim fread As New IO.StreamReader(fstream, FileEncoding)
                Dim load_string As String
                While Not fread.EndOfStream
                    load_string = fread.ReadLine()
                    If load_string <> "" Then Moderators.Add(load_string)
                End While
                fread.Close()
                fstream.Close()
                IO.File.Delete(StartupFolder & "mymoders.txt")

            End If

            If IO.File.Exists(StartupFolder & "sru_body.txt") Then
                Dim fstream As New IO.FileStream(StartupFolder & "sru_body.txt", IO.FileMode.Open)
                Dim fread As New IO.StreamReader(fstream, FileEncoding)


                While Not fread.EndOfStream
                    Dim load_string As String
                    load_string = fread.ReadLine()
                    If load_string <> "" Then list_srooms.Items.Add(load_string)
                End While
                fread.Close()
                fstream.Close()
                IO.File.Delete(StartupFolder & "sru_body.txt")
            End If

            ' The whole file text is stored under "key" in the database, and the file is then
            ' removed.
            If IO.File.Exists(StartupFolder & "mys_k.dll") Then
                loaded_key_text = MessageCleaner.ReadFileText(StartupFolder & "mys_k.dll")
                NicknameRegistry.SetStoredValue("key", loaded_key_text)
                IO.File.Delete(StartupFolder & "mys_k.dll")
            End If

            ' Each of these three files is stored whole as one value ("upds", "mats", "bases") and
            ' then deleted.
            If IO.File.Exists(StartupFolder & "sru_chat_upds.txt") Then
                NicknameRegistry.SetStoredValue("upds", IO.File.ReadAllText(StartupFolder & "sru_chat_upds.txt", FileEncoding))
                IO.File.Delete(StartupFolder & "sru_chat_upds.txt")
            End If

            If IO.File.Exists(StartupFolder & "sru_mats.txt") Then
                NicknameRegistry.SetStoredValue("mats", IO.File.ReadAllText(StartupFolder & "sru_mats.txt", FileEncoding))
                IO.File.Delete(StartupFolder & "sru_mats.txt")
            End If
            If IO.File.Exists(StartupFolder & "sru_bases.txt") Then
                NicknameRegistry.SetStoredValue("bases", IO.File.ReadAllText(StartupFolder & "sru_bases.txt", FileEncoding))
                IO.File.Delete(StartupFolder & "sru_bases.txt")
            End If

            ' These defaults apply only when the stored value is empty. LoadDefaultSettings stores
            ' "defaults" = "1", so it runs on one start only.
            If NicknameRegistry.GetStoredValue("rekl") = "" Then NicknameRegistry.SetStoredValue("rekl", "Заходите в наш чат в ICQ и приглашайте друзей!")
            If NicknameRegistry.GetStoredValue("defaults") = "" Then LoadDefaultSettings()
            If NicknameRegistry.GetStoredValue("mats") = "" Then NicknameRegistry.SetStoredValue("mats", "дурак" & vbCrLf & "идиот" & vbCrLf & "козел")
            If NicknameRegistry.GetStoredValue("upds") = "" Then NicknameRegistry.SetStoredValue("upds", "Обновлений пока нет.")

            ' Exactly 76 lines map in order onto TextBox1 to TextBox76; the file is deleted after
            ' the import.
            If IO.File.Exists(StartupFolder & "users_ch_data.txt") Then
                Dim fstream As New IO.FileStream(StartupFolder & "users_ch_data.txt", IO.FileMode.Open)
                Dim fread As New IO.StreamReader(fstream, FileEncoding)
                TextBox1.Text = fread.ReadLine()
                TextBox2.Text = fread.ReadLine()
                TextBox3.Text = fread.ReadLine()
                TextBox4.Text = fread.ReadLine()
                TextBox5.Text = fread.ReadLine()
                TextBox6.Text = fread.ReadLine()
                TextBox7.Text = fread.ReadLine()
                TextBox8.Text = fread.ReadLine()
                TextBox9.Text = fread.ReadLine()
                TextBox10.Text = fread.ReadLine()
                TextBox11.Text = fread.ReadLine()
                TextBox12.Text = fread.ReadLine()
                TextBox13.Text = fread.ReadLine()
                TextBox14.Text = fread.ReadLine()
                TextBox15.Text = fread.ReadLine()
                TextBox16.Text = fread.ReadLine()
                TextBox17.Text = fread.ReadLine()
                TextBox18.Text = fread.ReadLine()
                TextBox19.Text = fread.ReadLine()
                TextBox20.Text = fread.ReadLine()
                TextBox21.Text = fread.ReadLine()
                TextBox22.Text = fread.ReadLine()
                TextBox23.Text = fread.ReadLine()
                TextBox24.Text = fread.ReadLine()
                TextBox25.Text = fread.ReadLine()
                TextBox26.Text = fread.ReadLine()
                TextBox27.Text = fread.ReadLine()
                TextBox28.Text = fread.ReadLine()
                TextBox29.Text = fread.ReadLine()
                TextBox30.Text = fread.ReadLine()
                TextBox31.Text = fread.ReadLine()
                TextBox32.Text = fread.ReadLine()
                TextBox33.Text = fread.ReadLine()
                TextBox34.Text = fread.ReadLine()
                TextBox35.Text = fread.ReadLine()
                TextBox36.Text = fread.ReadLine()
                TextBox37.Text = fread.ReadLine()
                TextBox38.Text = fread.ReadLine()
                TextBox39.Text = fread.ReadLine()
                TextBox40.Text = fread.ReadLine()
                TextBox41.Text = fread.ReadLine()
                TextBox42.Text = fread.ReadLine()
                TextBox43.Text = fread.ReadLine()
                TextBox44.Text = fread.ReadLine()
                TextBox45.Text = fread.ReadLine()
                TextBox46.Text = fread.ReadLine()
                TextBox47.Text = fread.ReadLine()
                TextBox48.Text = fread.ReadLine()
                TextBox49.Text = fread.ReadLine()
                TextBox50.Text = fread.ReadLine()
                TextBox51.Text = fread.ReadLine()
                TextBox52.Text = fread.ReadLine()
                TextBox53.Text = fread.ReadLine()
                TextBox54.Text = fread.ReadLine()
                TextBox55.Text = fread.ReadLine()
                TextBox56.Text = fread.ReadLine()
                TextBox57.Text = fread.ReadLine()
                TextBox58.Text = fread.ReadLine()
                TextBox59.Text = fread.ReadLine()
                TextBox60.Text = fread.ReadLine()
                TextBox61.Text = fread.ReadLine()
                TextBox62.Text = fread.ReadLine()
                TextBox63.Text = fread.ReadLine()
                TextBox64.Text = fread.ReadLine()
                TextBox65.Text = fread.ReadLine()
                TextBox66.Text = fread.ReadLine()
                TextBox67.Text = fread.ReadLine()
                TextBox68.Text = fread.ReadLine()
                TextBox69.Text = fread.ReadLine()
                TextBox70.Text = fread.ReadLine()
                TextBox71.Text = fread.ReadLine()
                TextBox72.Text = fread.ReadLine()
                TextBox73.Text = fread.ReadLine()
                TextBox74.Text = fread.ReadLine()
                TextBox75.Text = fread.ReadLine()
                TextBox76.Text = fread.ReadLine()
                fread.Close()
                fstream.Close()
                IO.File.Delete(StartupFolder & "users_ch_data.txt")
            End If

            ' An empty status would map to Online in GetStatusByName anyway; this also shows the
            ' choice in the box.
            If StatusComboBox.Text = "" Then StatusComboBox.Text = "В сети"

            Dim onlin_ver As String = ""

            ' VB's And evaluates both sides, so FetchMessage is called on every start. Its text is
            ' shown only when the program was started with command-line arguments and the fetched
            ' text is not empty.
            If MessageCleaner.FetchMessage(UpdateMessageUrl, onlin_ver) And Not Command() = "" Then
                If onlin_ver.Length <> 0 Then
                    Activate()
                    MsgBox(onlin_ver)
                    update_message_shown = True
                End If
            End If


            ' With no arguments the bot signs on at once and hides to the tray; with arguments the
            ' window stays visible and only gets focus.
            If Command() = "" Then

                GoOnline()

                HideToTray()

            Else

                Activate()

            End If

            ' A serial that passes IsValidSerial is decoded to the registered UIN; the same templs
            ' variable receives both extra ByRef outputs, which are not used. An invalid serial
            ' file is deleted and the label shows the demo text.
            If IO.File.Exists(StartupFolder & "costs.txt") Then
                Dim orig_serial As String = Trim(IO.File.ReadAllText(StartupFolder & "costs.txt"))
                If MessageCleaner.IsValidSerial(orig_serial) Then
                    Dim templs As String = ""
                    RegisteredUin = MessageCleaner.DecodeSerial(orig_serial, templs, templs)
                    label_license.Text = msg_register_serial & RegisteredUin
                Else
                    IO.File.Delete(StartupFolder & "costs.txt")
                    MsgBox("Программа удалила недействительный файл с регистрационным ключём")
                    label_license.Text = BezimitkaTextVKach
                End If
            Else
                label_license.Text = BezimitkaTextVKach
            End If

            ' Runs after the votes are loaded so the results box matches list_votes and Counters.
            RefreshCounters()

            is_loading = False

        End Sub

        ''' <summary>
        ''' Saves the control texts of the same eight containers Load restores. Then each table is
        ''' emptied and refilled from its in-memory list, so after close the rows match the lists
        ''' exactly and in list order.
        ''' </summary>
        Private Sub ChatClientForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
            NicknameRegistry.SaveControls(FirstTabPage)
            NicknameRegistry.SaveControls(TabPage2)
            NicknameRegistry.SaveControls(TabPage8)
            NicknameRegistry.SaveControls(CommandPanel)
            NicknameRegistry.SaveControls(interface_box)
            NicknameRegistry.SaveControls(dialog_golo)
            NicknameRegistry.SaveControls(Group_vic)
            NicknameRegistry.SaveControls(group_alerts)

            Dim save_i As Long
            Dim adoRS As Global.Data.RecordsetAccess
            ' Deleting before re-adding means records removed in the UI do not survive in the
            ' table.
            Database.Execute("DELETE FROM `c_cmds`")
            adoRS = New Global.Data.RecordsetAccess(Database)
            adoRS.Open("SELECT * FROM `c_cmds`", True)
            For save_i = 0 To Contacts.Count - 1
                adoRS.AddNew()
                adoRS.SetField("nick", Contacts(CInt(save_i))._nick)
                adoRS.SetField("uin", Contacts(CInt(save_i))._uin)
                adoRS.SetField("comment", Contacts(CInt(save_i))._comment)
                adoRS.Update()
            Next
            adoRS.Close()

            Database.Execute("DELETE FROM `c_rooms`")
            adoRS.Open("SELECT * FROM `c_rooms`", True)
            For save_i = 0 To list_srooms.Items.Count - 1
                adoRS.AddNew()
                adoRS.SetField("room", list_srooms.Items(CInt(save_i)))
                adoRS.Update()
            Next
            adoRS.Close()

            Database.Execute("DELETE FROM `c_moders`")
            adoRS.Open("SELECT * FROM `c_moders`", True)
            For save_i = 0 To Moderators.Count - 1
                adoRS.AddNew()
                adoRS.SetField("moder", Moderators(CInt(save_i)))
                adoRS.Update()
            Next
            adoRS.Close()

            Database.Execute("DELETE FROM `c_votes`")
            adoRS.Open("SELECT * FROM `c_votes`", True)
            For save_i = 0 To list_votes.Items.Count - 1
                adoRS.AddNew()
                ' Stores 1-based positions as ids, which Load's ORDER BY vote_id relies on to keep
                ' votes and counters in step.
                adoRS.SetField("vote_id", save_i + 1)
                adoRS.SetField("vote_name", list_votes.Items(CInt(save_i)))
                adoRS.SetField("vote_count", Counters(CInt(save_i)))
                adoRS.Update()
            Next
            adoRS.Close()
            adoRS = Nothing

            Database.Close()
            Database = Nothing
            ' Database was set to Nothing above, so nothing after this point may touch it.
            Application.Exit()
        End Sub
#End Region

#Region "connection"
        ''' <summary>
        ''' Pass True to skip the trace line. Rooms, participants and the room list are cleared, but
        ''' queued messages stay in chatter_msgs and are sent after the next GoOnline.
        ''' </summary>
        Public Sub Disconnect(Optional ByVal dont_trace As Boolean = False)
            If Not dont_trace Then
                WriteTrace("Отключение от сервера")
            End If
            IcqClient.Disconnect()
            list_rooms_chats.Clear()
            Requests.Clear()
            list_rooms.Items.Clear()
            chatter_sends_now = False
            butt_online.Enabled = True
            butt_offline.Enabled = False
        End Sub

        ''' <summary>
        ''' The UIN is trimmed but the password is used as typed. A non-empty ICQ_SERVER environment
        ''' variable overrides the server, and the status comes from the combo text through
        ''' GetStatusByName.
        ''' </summary>
        Public Sub GoOnline()
            IcqClient.Uin = Trim(text_UIN.Text)
            IcqClient.Password = PasswordTextBox.Text
            If Environment.GetEnvironmentVariable("ICQ_SERVER") <> "" Then IcqClient.Server = Environment.GetEnvironmentVariable("ICQ_SERVER")
            IcqClient.SignOn(GetStatusByName(StatusComboBox.Text))
            butt_online.Enabled = False
            butt_offline.Enabled = True
            chatter_sends_now = True
        End Sub

        Private Sub IcqClient_ContactMessageReceived(ByVal uin As String, ByVal message As String) Handles IcqClient.ContactMessageReceived
            WriteTrace(uin & ": " & message)
        End Sub

        Private Sub IcqClient_ErrorOccurred(ByVal Description As String) Handles IcqClient.ErrorOccurred
            WriteTrace(Description)
        End Sub

        ''' <summary>
        ''' A logout from the server runs the same cleanup as the Offline button.
        ''' </summary>
        Private Sub IcqClient_LoggedOut() Handles IcqClient.LoggedOut
            Disconnect()
        End Sub

        ''' <summary>
        ''' Sends at most one message per tick, so the timer interval sets the send rate. Example:
        ''' QueueMessage(A) puts A in slot 1; QueueMessage(B) moves A to slot 2 and puts B in slot
        ''' 1; the downward scan meets A first, sends it and clears slot 2, and B goes on the next
        ''' tick.
        ''' </summary>
        Private Sub SenderTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SenderTimer.Tick
            If Not chatter_sends_now Then Return
            Dim i_msg As Integer
            ' the oldest message stands last
            For i_msg = CHATTER_COUNT_WAITED To 1 Step -1
                If chatter_msgs(i_msg)._uin <> "" Then
                    IcqClient.SendMessage(chatter_msgs(i_msg)._uin, chatter_msgs(i_msg)._text)
                    chatter_msgs(i_msg) = New OutgoingMessage
                    Exit For
                End If
            Next
        End Sub

        Private Sub butt_online_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_online.Click
            GoOnline()
        End Sub

        Private Sub butt_offline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_offline.Click
            Disconnect()
        End Sub

        ''' <summary>
        ''' Maps the displayed status name to a protocol status; any text not listed, including
        ''' empty, gives Online.
        ''' </summary>
        Private Function GetStatusByName(ByVal txt As String) As Global.IcqClient.OscConnection.UserStatus
            Select Case txt
                Case "В сети"
                    Return Global.IcqClient.OscConnection.UserStatus.Online
                Case "Готов поболтать"
                    Return Global.IcqClient.OscConnection.UserStatus.FreeForChat
                Case "Злой"
                    Return Global.IcqClient.OscConnection.UserStatus.Evil
                Case "Депрессия"
                    Return Global.IcqClient.OscConnection.UserStatus.Depression
                Case "Дома"
                    Return Global.IcqClient.OscConnection.UserStatus.AtHome
                Case "На работе"
                    Return Global.IcqClient.OscConnection.UserStatus.AtWork
                Case "Обедаю"
                    Return Global.IcqClient.OscConnection.UserStatus.Lunch
                Case "Отошел"
                    Return Global.IcqClient.OscConnection.UserStatus.Away
                Case "Недоступен"
                    Return Global.IcqClient.OscConnection.UserStatus.NotAvailable
                Case "Занят"
                    Return Global.IcqClient.OscConnection.UserStatus.Occupied
                Case "Не беспокоить"
                    Return Global.IcqClient.OscConnection.UserStatus.DoNotDisturb
            End Select
            Return Global.IcqClient.OscConnection.UserStatus.Online
        End Function
#End Region

#Region "window"
        ''' <summary>
        ''' The tray icon copies the form's icon and title, so it reads the same as the window.
        ''' </summary>
        Private Sub LoadStyleSheet()
            TrayIcon.Icon = Me.Icon
            TrayIcon.Text = Me.Text
        End Sub

        ''' <summary>
        ''' Rebuilds both lists from scratch. Matching is a case-insensitive substring test, so an
        ''' empty filter lists every non-empty nick and "an" matches "Ivan". Moderators are kept out
        ''' of the users list, so each name shows in at most one of the two lists.
        ''' </summary>
        Private Sub LoadUsersFilter()
            list_users.Items.Clear()
            Dim adoRS As New Global.Data.RecordsetAccess(Database)
            adoRS.Open("SELECT * FROM `ryx` ORDER BY `Nickname`", False)
            While Not adoRS.EOF()
                Dim nick As String = Trim(adoRS.GetField("Nickname"))
                If InStr(nick, text_users_filter.Text, CompareMethod.Text) > 0 And Not Moderators.Contains(nick) Then list_users.Items.Add(nick)
                adoRS.MoveNext()
            End While
            adoRS.Close()
            ModersListBox.Items.Clear()
            For Each moder As String In Moderators
                If InStr(moder, text_moders_filter.Text, CompareMethod.Text) > 0 Then ModersListBox.Items.Add(moder)
            Next
        End Sub

        ''' <summary>
        ''' Fills only the listed message boxes, then marks "defaults" so Load does not call this
        ''' again on later starts.
        ''' </summary>
        Private Sub LoadDefaultSettings()
            TextBox1.Text = "Вы заблокированы до"
            TextBox9.Text = "Ваш ник изменен на"
            TextBox10.Text = "Этот ник уже занят"
            TextBox12.Text = "Ник слишком длинный: не больше 15 символов"
            TextBox5.Text = "Вы зарегистрированы под ником"
            TextBox6.Text = "Ник слишком короткий: не меньше 3 символов"
            TextBox7.Text = "Этот ник зарезервирован чатом"
            TextBox8.Text = "Вы уже зарегистрированы под ником"
            TextBox3.Text = "Ник не может быть пустым"
            TextBox4.Text = "Заблокировал"
            TextBox2.Text = "Причина"
            TextBox49.Text = "пользователей по рейтингу"
            TextBox50.Text = "Лучшие "
            TextBox39.Text = "Пользователей в чате:"
            TextBox40.Text = "Комнат:"
            TextBox41.Text = "покинул чат. Причина:"
            TextBox42.Text = "Последние сообщения в комнатах:"
            TextBox43.Text = "Пользователь"
            TextBox44.Text = "Вы отключены от чата. Причина:"
            NicknameRegistry.SetStoredValue("defaults", "1")
        End Sub

        ''' <summary>
        ''' Shows the tray icon; TrayIcon_MouseClick reverses this by showing the window and hiding
        ''' the icon.
        ''' </summary>
        Public Sub HideToTray()
            TrayIcon.Visible = True
            ' a window that is still loading is shown after Load: hide it once it is
            BeginInvoke(New ActionHandler(AddressOf Hide))
        End Sub

        ''' <summary>
        ''' Writes one "name: count" line per vote and reads Counters by the same index, so Counters
        ''' must hold at least as many entries as list_votes.
        ''' </summary>
        Private Sub RefreshCounters()
            Dim votes_text As String = ""
            Dim i_vote As Integer
            For i_vote = 0 To list_votes.Items.Count - 1
                votes_text = votes_text & list_votes.Items(i_vote) & ": " & Counters(i_vote) & vbCrLf
            Next
            text_votesres.Text = votes_text
        End Sub

        ''' <summary>
        ''' Each line gets a 24-hour time stamp such as "14:05:09".
        ''' </summary>
        Public Sub WriteTrace(ByVal text As String)
            text_chat.AppendText(Date.Now.ToString("HH:mm:ss") & " " & text & vbCrLf)
        End Sub

        ''' <summary>
        ''' Queues the text for every current participant; with the default addrekl each copy gets
        ''' the ad text appended when AddReklCheckBox is checked.
        ''' </summary>
        Public Sub BroadcastMessage(ByVal text As String)
            For Each req As ChatRequest In Requests
                SendMessageChunked(text, req._uin)
            Next
        End Sub

        ''' <summary>
        ''' Reads the newest slot of the room's history. A room with no messages yet has an empty
        ''' text there and yields "", otherwise the result is "nick: text".
        ''' </summary>
        Private Function GetLastRoomMessage(ByVal room As Integer) As String
            Dim last As RoomMessage = list_rooms_chats(room)._messages(Last_Room_Message)
            If last._text = "" Then Return ""
            Return NicknameRegistry.GetNickByUin(last._uin) & ": " & last._text
        End Function

        Private Sub HideOnTrayButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideOnTrayButton.Click
            HideToTray()
        End Sub

        ''' <summary>
        ''' Moves the selected user into Moderators, marks them in c_list, and refilters, which
        ''' removes them from the users list so they cannot be picked twice there.
        ''' </summary>
        Private Sub butt_tomoders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_tomoders.Click
            If list_users.SelectedItem Is Nothing Then Return
            Moderators.Add(list_users.SelectedItem)
            SetModerator(list_users.SelectedItem, True)
            LoadUsersFilter()
        End Sub

        Private Sub butt_tousers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_tousers.Click
            If ModersListBox.SelectedItem Is Nothing Then Return
            ' List.Remove drops only the first matching entry.
            Moderators.Remove(ModersListBox.SelectedItem)
            SetModerator(ModersListBox.SelectedItem, False)
            LoadUsersFilter()
        End Sub

        Private Sub filter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles text_users_filter.TextChanged, text_moders_filter.TextChanged
            LoadUsersFilter()
        End Sub

        ''' <summary>
        ''' Edits the record through ByRef and returns False on cancel with the record unchanged.
        ''' Nick maps to text_usr_cmd, UIN to combo_usr_cmd and comment to text_usr_cmd_path.
        ''' </summary>
        Private Function EditUserCommand(ByRef contact As ContactRecord) As Boolean
            Dim dialog As New UserCommands.UserCommandDialog
            dialog.text_usr_cmd.Text = contact._nick
            dialog.combo_usr_cmd.Text = contact._uin
            dialog.text_usr_cmd_path.Text = contact._comment
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return False
            contact._nick = dialog.text_usr_cmd.Text
            contact._uin = dialog.combo_usr_cmd.Text
            contact._comment = dialog.text_usr_cmd_path.Text
            Return True
        End Function

        Private Sub butt_add_uesercmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_add_uesercmd.Click
            Dim contact As New ContactRecord
            If Not EditUserCommand(contact) Then Return
            Contacts.Add(contact)
            list_user_commands.Items.Add(contact._nick)
        End Sub

        ''' <summary>
        ''' ContactRecord is a structure, so Contacts(i_cmd) returns a copy; the edited copy must be
        ''' written back to the list and to the list item text.
        ''' </summary>
        Private Sub butt_mod_uesercmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_mod_uesercmd.Click
            Dim i_cmd As Integer = list_user_commands.SelectedIndex
            If i_cmd < 0 Then Return
            Dim contact As ContactRecord = Contacts(i_cmd)
            If Not EditUserCommand(contact) Then Return
            Contacts(i_cmd) = contact
            list_user_commands.Items(i_cmd) = contact._nick
        End Sub

        ''' <summary>
        ''' Removing at the same index from both collections keeps them parallel.
        ''' </summary>
        Private Sub butt_del_uesercmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butt_del_uesercmd.Click
            Dim i_cmd As Integer = list_user_commands.SelectedIndex
            If i_cmd < 0 Then Return
            Contacts.RemoveAt(i_cmd)
            list_user_commands.Items.RemoveAt(i_cmd)
        End Sub
#End Region

#Region "NEW functions"
        ''' <summary>
        ''' Sets cb_moder on the c_list row whose cb_sender equals the nick; single quotes are
        ''' doubled so a nick like O'Neil stays inside the SQL string.
        ''' </summary>
        Private Sub SetModerator(ByVal nick As String, ByVal moder As Boolean)
            Dim adoRS As New Global.Data.RecordsetAccess(Database)
            adoRS.Open("SELECT * FROM `c_list`  WHERE `cb_sender` = '" & Replace(nick, "'", "''") & "' ", True)
            If Not adoRS.EOF Then
                adoRS.SetField("cb_moder", moder)
            End If
            adoRS.Update()
            adoRS.Close()
            adoRS = Nothing
        End Sub

#End Region
#Region "inserts"
        ''' <summary>
        ''' Shifts slots 1..199 up by one and puts the new message in slot 1. Whatever was in slot
        ''' 200, the oldest one, is overwritten, so with all 200 slots in use the oldest unsent
        ''' message is discarded.
        ''' </summary>
        Public Sub QueueMessage(ByVal msg As OutgoingMessage)
            Dim i_msg As Integer
            For i_msg = CHATTER_COUNT_WAITED To 2 Step -1
                chatter_msgs(i_msg) = chatter_msgs(i_msg - 1)
            Next
            chatter_msgs(1) = msg
        End Sub

        ''' <summary>
        ''' Counts occupied slots out of 200 and returns a percentage. Example: 37 queued gives
        ''' 37*100/200 = 18.5, and CByte rounds half to even, so 18.
        ''' </summary>
        Public Function GetQueueFillPercent() As Byte
            Dim sended_now As UShort = 0
            Dim if_sended_i As UShort

            For if_sended_i = 1 To CHATTER_COUNT_WAITED
                If chatter_msgs(if_sended_i)._uin <> "" Then
                    sended_now = sended_now + 1
                End If
            Next
            Return CByte(sended_now * 100 / CHATTER_COUNT_WAITED)

        End Function

        ''' <summary>
        ''' _uid is a position in Requests. The reason is queued to that user, and with showinch
        ''' every participant, including the one leaving, gets the notice before removal. Removal
        ''' shifts later indices down by one.
        ''' </summary>
        Public Sub RejectRequest(ByVal _uid As Integer, ByVal subj As String, Optional ByVal showinch As Boolean = True)
            SendMessageChunked(TextBox44.Text & " " & subj, Requests(_uid)._uin, True)
            If showinch Then
                BroadcastMessage(TextBox43.Text & " " & NicknameRegistry.GetNickByUin(Requests(_uid)._uin) & " " & Requests(_uid)._uin & " " & TextBox41.Text & " " & subj)
            End If
            Requests.RemoveAt(_uid)
        End Sub

        ''' <summary>
        ''' Drops slot 0, moves slots 1..30 down one, and writes the new message to slot 30. Its id
        ''' is one more than the previous newest id, so a fresh room's first message gets id 1, then
        ''' 2, and so on.
        ''' </summary>
        Private Sub AddRoomMessage(ByVal _rid As Integer, ByVal _msg As String, ByVal _uin As String)
            Dim ir As Integer
            For ir = 0 To Last_Room_Message - 1
                list_rooms_chats(_rid)._messages(ir) = list_rooms_chats(_rid)._messages(ir + 1)
            Next
            Dim MSGx As RoomMessage
            MSGx._messageId = list_rooms_chats(_rid)._messages(Last_Room_Message)._messageId + 1
            MSGx._timestamp = Date.Now
            MSGx._text = _msg
            MSGx._uin = _uin
            list_rooms_chats(_rid)._messages(Last_Room_Message) = MSGx
        End Sub

#End Region


#Region "get/find"
        ''' <summary>
        ''' Builds the header line, then one line per room with its name and newest message, and
        ''' ends with the room and participant counts.
        ''' </summary>
        Private Function get_rooms_all_msg() As String
            Dim all_msg_string As String = TextBox42.Text & vbCrLf
            Dim ii As Integer

            For ii = 0 To list_rooms_chats.Count - 1
                all_msg_string = all_msg_string & vbCrLf & list_rooms_chats(ii)._name & " "
                all_msg_string = all_msg_string & GetLastRoomMessage(ii) & vbCrLf

            Next
            all_msg_string = all_msg_string & TextBox40.Text & " " & list_rooms_chats.Count & " " & TextBox39.Text & " " & Requests.Count
            Return all_msg_string

        End Function

        ''' <summary>
        ''' Returns the first position whose UIN equals the trimmed argument, or -1 if there is
        ''' none; stored UINs are compared as they are.
        ''' </summary>
        Private Function FindRequestIndex(ByVal _uin As String) As Integer
            Dim found_index As Integer = -1
            _uin = Trim(_uin)
            Dim ir As Integer
            For ir = 0 To Requests.Count - 1
                If Requests(ir)._uin = _uin Then
                    found_index = ir
                    Exit For
                End If
            Next
            Return found_index
        End Function

        ''' <summary>
        ''' Empty text or UIN queues nothing. The ad text is appended before splitting, so it counts
        ''' toward the length. Example: 2600 characters are queued as 1250, 1250 and 100 in that
        ''' order, and because the timer sends oldest first they go out in the same order.
        ''' </summary>
        Public Sub SendMessageChunked(ByVal ans As String, ByVal _uin As String, Optional ByVal addrekl As Boolean = True)
            If ans = "" Or _uin = "" Then Return
            If addrekl And AddReklCheckBox.Checked Then
                ans = ans & rekl_delim & NicknameRegistry.GetStoredValue("rekl")
            End If
            Dim temp As String
            Dim temp_part As Long
            Dim msg As OutgoingMessage
            If ans.Length <= 1250 Then
                msg._uin = _uin
                msg._text = ans
                QueueMessage(msg)
                Return
            End If
            temp_part = 0
            Do
                temp_part = CLng(IIf(ans.Length > 1250, 1250, ans.Length))
                temp = Strings.Left(ans, CInt(temp_part))
                ans = Strings.Right(ans, CInt(ans.Length - temp_part))
                msg._uin = _uin
                msg._text = temp
                QueueMessage(msg)
            Loop While ans.Length <> 0
        End Sub

        ''' <summary>
        ''' Sets the link target and opens it with the system's default handler.
        ''' </summary>
        Private Sub SiteLinkLabel_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SiteLinkLabel.LinkClicked
            SiteLinkLabel.Links(0).LinkData = "http://updates.example/"
            System.Diagnostics.Process.Start(e.Link.LinkData.ToString())
        End Sub

        ''' <summary>
        ''' Shows the window again and hides the tray icon, undoing HideToTray.
        ''' </summary>
        Private Sub TrayIcon_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrayIcon.MouseClick
            Me.Show()
            TrayIcon.Visible = False
        End Sub

#End Region


#Region "upd PHP"
        ''' <summary>
        ''' id is 1-based: IncrementCounter(3) raises Counters(2), then rewrites the results box.
        ''' </summary>
        Public Sub IncrementCounter(ByVal id As Long)

            Counters(CInt(id - 1)) = Counters(CInt(id - 1)) + 1
            RefreshCounters()

        End Sub
#End Region

#Region "inserts"
        ''' <summary>
        ''' Finds the largest id in deals; if reading it fails, as with no rows, the base is 0. It
        ''' then adds the count to the row for this UIN and item, or inserts a new row with id
        ''' max+1, and finally lowers the user's rating by the price. Any exception is written to
        ''' the trace, and the remaining steps are skipped.
        ''' </summary>
        Private Sub AddWeapon(ByVal _uin As String, ByVal weapon_name As String, ByVal weapon_count As Long, ByVal weapon_price As Long)
            Try
                Dim adoRS_ID As ADODB.Recordset
                adoRS_ID = New ADODB.Recordset

                Dim room_max_id As Long = 0
                adoRS_ID.Open("SELECT max(`id`) from `deals` ", Database)
                Try
                    room_max_id = adoRS_ID.Fields("Expr1000").Value
                Catch ex As Exception
                    room_max_id = 0
                End Try
                adoRS_ID.Close()

                Dim adoRS_member As ADODB.Recordset
                adoRS_member = New ADODB.Recordset
                adoRS_member.Open("SELECT * from `deals` " & " Where `uin` = '" & Replace(_uin, "'", "''") & "' And `ware` = '" & Replace(weapon_name, "'", "''") & "' ", Database, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If adoRS_member.EOF() Then
                    adoRS_member.AddNew()
                    adoRS_member.Fields("id").Value = room_max_id + 1
                    adoRS_member.Fields("uin").Value = _uin
                    adoRS_member.Fields("ware").Value = weapon_name
                    adoRS_member.Fields("count").Value = weapon_count
                    adoRS_member.Update()
                Else
                    Dim tmp_count As Long = adoRS_member.Fields("count").Value
                    adoRS_member.Fields("count").Value = tmp_count + weapon_count
                    adoRS_member.Update()
                End If

                adoRS_member.Close()

                Dim _uin_balance As Long = NicknameRegistry.ReadUserRating(_uin)
                NicknameRegistry.SetUserRating(_uin, _uin_balance - weapon_price)
            Catch ex As Exception
                WriteTrace(ex.Message)
            End Try
        End Sub
#End Region

#Region "check weapons"

        ''' <summary>
        ''' Returns True only when a row for this UIN and item exists with a count above zero. A
        ''' missing row or an error gives False, and an error is also traced.
        ''' </summary>
        Private Function HasWeapon(ByVal _uin As String, ByVal weapon_name As String) As Boolean
            Try
                HasWeapon = False
                Dim adoRS_member As ADODB.Recordset
                adoRS_member = New ADODB.Recordset
                adoRS_member.Open("SELECT * from `deals` " & " Where `uin` = '" & Replace(_uin, "'", "''") & "' And `ware` = '" & Replace(weapon_name, "'", "''") & "' ", Database)
                If Not adoRS_member.EOF Then
                    If adoRS_member.Fields("count").Value > 0 Then HasWeapon = True
                End If
                adoRS_member.Close()

            Catch ex As Exception
                WriteTrace(ex.Message)
            End Try

        End Function

#End Region

#Region "types"
        ''' <summary>
        ''' Use New(name, fixed): the default structure value leaves _messages as Nothing, while
        ''' this constructor allocates 31 history slots.
        ''' </summary>
        Public Structure ChatRoom
            Public _name As String
            Public _messages() As RoomMessage
            Public _isFixed As Boolean

            Public Sub New(ByVal _name As String, ByVal _fixed As Boolean)
                Me._name = _name
                ReDim _messages(Last_Room_Message)
                _isFixed = _fixed

            End Sub
        End Structure

        ''' <summary>
        ''' A queue entry; an empty _uin marks the slot as free for the sender timer and the fill
        ''' count.
        ''' </summary>
        Public Structure OutgoingMessage
            Public _uin As String
            Public _text As String

            Public Sub New(ByVal _uin As String, ByVal _msg As String)
                Me._uin = _uin
                _text = _msg
            End Sub
        End Structure

        ''' <summary>
        ''' Created with the current time and a zero pending count; _roomId is the room position
        ''' given by the caller.
        ''' </summary>
        Public Structure ChatRequest
            Public _requestTime As DateTime
            Public _uin As String
            Public _roomId As Int32
            Public _pendingCount As Long

            Public Sub New(ByVal _uin As String, ByVal _room_id As Integer)
                _requestTime = Date.Now
                Me._uin = _uin

                _roomId = _room_id
                _pendingCount = 0

            End Sub
        End Structure

        ''' <summary>
        ''' _messageId rises by one per message within a room, as set by AddRoomMessage.
        ''' </summary>
        Public Structure RoomMessage
            Public _messageId As Long 'ID
            Public _timestamp As DateTime 'Время
            Public _text As String 'Сообщение
            Public _uin As String 'UIN
        End Structure

        Public Delegate Sub MessageHandler(ByVal MSG As String)

        ''' <summary>
        ''' Value type: assigning or reading from a list makes a copy, so changes must be written
        ''' back to the list.
        ''' </summary>
        Public Structure ContactRecord
            Public _nick As String
            Public _uin As String
            Public _comment As String
        End Structure

        ''' <summary>
        ''' Used by HideToTray to post Hide through BeginInvoke.
        ''' </summary>
        Public Delegate Sub ActionHandler()
        Public Delegate Sub NotifyHandler()
        Public Delegate Sub UinMessageHandler(ByVal UIN As String, ByVal MSG As String)
#End Region

    End Class
End Namespace
