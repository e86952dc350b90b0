Namespace ChatClient
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class ChatClientForm
        Inherits System.Windows.Forms.Form

        'Форма переопределяет dispose для очистки списка компонентов.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Является обязательной для конструктора форм Windows Forms
        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.MainTabControl = New System.Windows.Forms.TabControl()
            Me.FirstTabPage = New System.Windows.Forms.TabPage()
            Me.TabPage2 = New System.Windows.Forms.TabPage()
            Me.StatusComboBox = New System.Windows.Forms.ComboBox()
            Me.Label3 = New System.Windows.Forms.Label()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.PasswordTextBox = New System.Windows.Forms.TextBox()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.text_UIN = New System.Windows.Forms.TextBox()
            Me.HideOnTrayButton = New System.Windows.Forms.Button()
            Me.butt_offline = New System.Windows.Forms.Button()
            Me.butt_online = New System.Windows.Forms.Button()
            Me.text_BasePath = New System.Windows.Forms.TextBox()
            Me.butt_tomoders = New System.Windows.Forms.Button()
            Me.butt_tousers = New System.Windows.Forms.Button()
            Me.ModersListBox = New System.Windows.Forms.ListBox()
            Me.list_users = New System.Windows.Forms.ListBox()
            Me.text_TIMEOUT = New System.Windows.Forms.TextBox()
            Me.FileOpenDialog = New System.Windows.Forms.OpenFileDialog()
            Me.text_users_filter = New System.Windows.Forms.TextBox()
            Me.text_moders_filter = New System.Windows.Forms.TextBox()
            Me.list_user_commands = New System.Windows.Forms.ListBox()
            Me.butt_add_uesercmd = New System.Windows.Forms.Button()
            Me.butt_del_uesercmd = New System.Windows.Forms.Button()
            Me.butt_mod_uesercmd = New System.Windows.Forms.Button()
            Me.SenderTimer = New System.Windows.Forms.Timer(Me.components)
            Me.text_chat = New System.Windows.Forms.TextBox()
            Me.text_admuin = New System.Windows.Forms.TextBox()
            Me.interface_box = New System.Windows.Forms.GroupBox()
            Me.list_srooms = New System.Windows.Forms.ListBox()
            Me.AddReklCheckBox = New System.Windows.Forms.CheckBox()
            Me.text_rooms_limit = New System.Windows.Forms.TextBox()
            Me.Check_cityon = New System.Windows.Forms.CheckBox()
            Me.check_antimat = New System.Windows.Forms.CheckBox()
            Me.text_users_limit = New System.Windows.Forms.TextBox()
            Me.text_msglimit = New System.Windows.Forms.TextBox()
            Me.text_timchat = New System.Windows.Forms.TextBox()
            Me.Check_onoff = New System.Windows.Forms.CheckBox()
            Me.Check_killpust = New System.Windows.Forms.CheckBox()
            Me.TabPage8 = New System.Windows.Forms.TabPage()
            Me.TextBox1 = New System.Windows.Forms.TextBox()
            Me.TextBox9 = New System.Windows.Forms.TextBox()
            Me.TextBox10 = New System.Windows.Forms.TextBox()
            Me.TextBox12 = New System.Windows.Forms.TextBox()
            Me.TextBox5 = New System.Windows.Forms.TextBox()
            Me.TextBox6 = New System.Windows.Forms.TextBox()
            Me.TextBox7 = New System.Windows.Forms.TextBox()
            Me.TextBox8 = New System.Windows.Forms.TextBox()
            Me.TextBox3 = New System.Windows.Forms.TextBox()
            Me.TextBox4 = New System.Windows.Forms.TextBox()
            Me.TextBox2 = New System.Windows.Forms.TextBox()
            Me.TextBox49 = New System.Windows.Forms.TextBox()
            Me.TextBox50 = New System.Windows.Forms.TextBox()
            Me.TextBox51 = New System.Windows.Forms.TextBox()
            Me.TextBox52 = New System.Windows.Forms.TextBox()
            Me.TextBox53 = New System.Windows.Forms.TextBox()
            Me.TextBox54 = New System.Windows.Forms.TextBox()
            Me.TextBox55 = New System.Windows.Forms.TextBox()
            Me.TextBox56 = New System.Windows.Forms.TextBox()
            Me.TextBox57 = New System.Windows.Forms.TextBox()
            Me.TextBox58 = New System.Windows.Forms.TextBox()
            Me.TextBox59 = New System.Windows.Forms.TextBox()
            Me.TextBox60 = New System.Windows.Forms.TextBox()
            Me.TextBox37 = New System.Windows.Forms.TextBox()
            Me.TextBox38 = New System.Windows.Forms.TextBox()
            Me.TextBox39 = New System.Windows.Forms.TextBox()
            Me.TextBox40 = New System.Windows.Forms.TextBox()
            Me.TextBox41 = New System.Windows.Forms.TextBox()
            Me.TextBox42 = New System.Windows.Forms.TextBox()
            Me.TextBox43 = New System.Windows.Forms.TextBox()
            Me.TextBox44 = New System.Windows.Forms.TextBox()
            Me.TextBox45 = New System.Windows.Forms.TextBox()
            Me.TextBox46 = New System.Windows.Forms.TextBox()
            Me.TextBox47 = New System.Windows.Forms.TextBox()
            Me.TextBox48 = New System.Windows.Forms.TextBox()
            Me.TextBox25 = New System.Windows.Forms.TextBox()
            Me.TextBox26 = New System.Windows.Forms.TextBox()
            Me.TextBox27 = New System.Windows.Forms.TextBox()
            Me.TextBox28 = New System.Windows.Forms.TextBox()
            Me.TextBox29 = New System.Windows.Forms.TextBox()
            Me.TextBox30 = New System.Windows.Forms.TextBox()
            Me.TextBox31 = New System.Windows.Forms.TextBox()
            Me.TextBox32 = New System.Windows.Forms.TextBox()
            Me.TextBox33 = New System.Windows.Forms.TextBox()
            Me.TextBox34 = New System.Windows.Forms.TextBox()
            Me.TextBox35 = New System.Windows.Forms.TextBox()
            Me.TextBox36 = New System.Windows.Forms.TextBox()
            Me.TextBox13 = New System.Windows.Forms.TextBox()
            Me.TextBox14 = New System.Windows.Forms.TextBox()
            Me.TextBox15 = New System.Windows.Forms.TextBox()
            Me.TextBox16 = New System.Windows.Forms.TextBox()
            Me.TextBox17 = New System.Windows.Forms.TextBox()
            Me.TextBox18 = New System.Windows.Forms.TextBox()
            Me.TextBox19 = New System.Windows.Forms.TextBox()
            Me.TextBox20 = New System.Windows.Forms.TextBox()
            Me.TextBox21 = New System.Windows.Forms.TextBox()
            Me.TextBox22 = New System.Windows.Forms.TextBox()
            Me.TextBox23 = New System.Windows.Forms.TextBox()
            Me.TextBox24 = New System.Windows.Forms.TextBox()
            Me.list_rooms = New System.Windows.Forms.ListBox()
            Me.SiteLinkLabel = New System.Windows.Forms.LinkLabel()
            Me.TextBox61 = New System.Windows.Forms.TextBox()
            Me.TextBox11 = New System.Windows.Forms.TextBox()
            Me.TextBox62 = New System.Windows.Forms.TextBox()
            Me.TextBox63 = New System.Windows.Forms.TextBox()
            Me.TextBox64 = New System.Windows.Forms.TextBox()
            Me.TextBox65 = New System.Windows.Forms.TextBox()
            Me.TextBox66 = New System.Windows.Forms.TextBox()
            Me.TextBox67 = New System.Windows.Forms.TextBox()
            Me.TextBox68 = New System.Windows.Forms.TextBox()
            Me.TextBox69 = New System.Windows.Forms.TextBox()
            Me.TextBox70 = New System.Windows.Forms.TextBox()
            Me.TextBox72 = New System.Windows.Forms.TextBox()
            Me.TextBox71 = New System.Windows.Forms.TextBox()
            Me.TextBox73 = New System.Windows.Forms.TextBox()
            Me.TextBox74 = New System.Windows.Forms.TextBox()
            Me.TextBox75 = New System.Windows.Forms.TextBox()
            Me.TextBox76 = New System.Windows.Forms.TextBox()
            Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
            Me.CommandPanel = New System.Windows.Forms.Panel()
            Me.cmd_stat = New System.Windows.Forms.TextBox()
            Me.cmd_top = New System.Windows.Forms.TextBox()
            Me.text_topl = New System.Windows.Forms.TextBox()
            Me.cmd_ban = New System.Windows.Forms.TextBox()
            Me.cmd_kik = New System.Windows.Forms.TextBox()
            Me.cmd_sup = New System.Windows.Forms.TextBox()
            Me.cmd_users_all = New System.Windows.Forms.TextBox()
            Me.cmd_users_room = New System.Windows.Forms.TextBox()
            Me.cmd_room_go = New System.Windows.Forms.TextBox()
            Me.cmd_room_create = New System.Windows.Forms.TextBox()
            Me.cmd_rename = New System.Windows.Forms.TextBox()
            Me.cmd_read_info = New System.Windows.Forms.TextBox()
            Me.cmd_set_info = New System.Windows.Forms.TextBox()
            Me.cmd_setcity = New System.Windows.Forms.TextBox()
            Me.cmd_rules = New System.Windows.Forms.TextBox()
            Me.cmd_exit = New System.Windows.Forms.TextBox()
            Me.cmd_go = New System.Windows.Forms.TextBox()
            Me.cmd_reg = New System.Windows.Forms.TextBox()
            Me.cmd_help = New System.Windows.Forms.TextBox()
            Me.text_vikid = New System.Windows.Forms.TextBox()
            Me.dialog_golo = New System.Windows.Forms.GroupBox()
            Me.text_votesres = New System.Windows.Forms.TextBox()
            Me.list_votes = New System.Windows.Forms.ListBox()
            Me.newssend = New System.Windows.Forms.GroupBox()
            Me.Group_vic = New System.Windows.Forms.GroupBox()
            Me.label_license = New System.Windows.Forms.Label()
            Me.check_vkill = New System.Windows.Forms.CheckBox()
            Me.group_alerts = New System.Windows.Forms.GroupBox()
            Me.MainTabControl.SuspendLayout()
            Me.FirstTabPage.SuspendLayout()
            Me.TabPage2.SuspendLayout()
            Me.interface_box.SuspendLayout()
            Me.TabPage8.SuspendLayout()
            Me.CommandPanel.SuspendLayout()
            Me.dialog_golo.SuspendLayout()
            Me.newssend.SuspendLayout()
            Me.Group_vic.SuspendLayout()
            Me.SuspendLayout()
            '
            'MainTabControl
            '
            Me.MainTabControl.Controls.Add(Me.FirstTabPage)
            Me.MainTabControl.Controls.Add(Me.TabPage2)
            Me.MainTabControl.Controls.Add(Me.TabPage8)
            Me.MainTabControl.Location = New System.Drawing.Point(0, 0)
            Me.MainTabControl.Name = "MainTabControl"
            Me.MainTabControl.Size = New System.Drawing.Size(1000, 780)
            '
            'FirstTabPage
            '
            Me.FirstTabPage.Controls.Add(Me.StatusComboBox)
            Me.FirstTabPage.Controls.Add(Me.Label3)
            Me.FirstTabPage.Controls.Add(Me.Label2)
            Me.FirstTabPage.Controls.Add(Me.PasswordTextBox)
            Me.FirstTabPage.Controls.Add(Me.Label1)
            Me.FirstTabPage.Controls.Add(Me.text_UIN)
            Me.FirstTabPage.Controls.Add(Me.HideOnTrayButton)
            Me.FirstTabPage.Controls.Add(Me.butt_offline)
            Me.FirstTabPage.Controls.Add(Me.butt_online)
            Me.FirstTabPage.Location = New System.Drawing.Point(4, 22)
            Me.FirstTabPage.Name = "FirstTabPage"
            Me.FirstTabPage.Size = New System.Drawing.Size(992, 754)
            Me.FirstTabPage.Text = "Подключение"
            '
            'StatusComboBox
            '
            Me.StatusComboBox.Items.AddRange(New Object() {"В сети", "Готов поболтать", "Злой", "Депрессия", "Дома", "На работе", "Обедаю", "Отошел", "Недоступен", "Занят", "Не беспокоить"})
            Me.StatusComboBox.Location = New System.Drawing.Point(90, 60)
            Me.StatusComboBox.Name = "StatusComboBox"
            Me.StatusComboBox.Size = New System.Drawing.Size(240, 21)
            '
            'Label3
            '
            Me.Label3.Location = New System.Drawing.Point(8, 63)
            Me.Label3.Name = "Label3"
            Me.Label3.Size = New System.Drawing.Size(44, 13)
            Me.Label3.Text = "Статус:"
            '
            'Label2
            '
            Me.Label2.Location = New System.Drawing.Point(8, 37)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(48, 13)
            Me.Label2.Text = "Пароль:"
            '
            'PasswordTextBox
            '
            Me.PasswordTextBox.Location = New System.Drawing.Point(90, 34)
            Me.PasswordTextBox.Name = "PasswordTextBox"
            Me.PasswordTextBox.PasswordChar = "*"c
            Me.PasswordTextBox.Size = New System.Drawing.Size(240, 20)
            '
            'Label1
            '
            Me.Label1.Location = New System.Drawing.Point(8, 11)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(36, 13)
            Me.Label1.Text = "UIN:"
            '
            'text_UIN
            '
            Me.text_UIN.Location = New System.Drawing.Point(90, 8)
            Me.text_UIN.Name = "text_UIN"
            Me.text_UIN.Size = New System.Drawing.Size(240, 20)
            '
            'HideOnTrayButton
            '
            Me.HideOnTrayButton.Location = New System.Drawing.Point(220, 94)
            Me.HideOnTrayButton.Name = "HideOnTrayButton"
            Me.HideOnTrayButton.Size = New System.Drawing.Size(110, 23)
            Me.HideOnTrayButton.Text = "Свернуть в трей"
            '
            'butt_offline
            '
            Me.butt_offline.Enabled = False
            Me.butt_offline.Location = New System.Drawing.Point(114, 94)
            Me.butt_offline.Name = "butt_offline"
            Me.butt_offline.Size = New System.Drawing.Size(100, 23)
            Me.butt_offline.Text = "Отключиться"
            '
            'butt_online
            '
            Me.butt_online.Location = New System.Drawing.Point(8, 94)
            Me.butt_online.Name = "butt_online"
            Me.butt_online.Size = New System.Drawing.Size(100, 23)
            Me.butt_online.Text = "В сеть"
            '
            'TabPage2
            '
            Me.TabPage2.Controls.Add(Me.text_BasePath)
            Me.TabPage2.Controls.Add(Me.butt_tomoders)
            Me.TabPage2.Controls.Add(Me.butt_tousers)
            Me.TabPage2.Controls.Add(Me.ModersListBox)
            Me.TabPage2.Controls.Add(Me.list_users)
            Me.TabPage2.Controls.Add(Me.text_TIMEOUT)
            Me.TabPage2.Controls.Add(Me.text_users_filter)
            Me.TabPage2.Controls.Add(Me.text_moders_filter)
            Me.TabPage2.Controls.Add(Me.list_user_commands)
            Me.TabPage2.Controls.Add(Me.butt_add_uesercmd)
            Me.TabPage2.Controls.Add(Me.butt_del_uesercmd)
            Me.TabPage2.Controls.Add(Me.butt_mod_uesercmd)
            Me.TabPage2.Controls.Add(Me.text_chat)
            Me.TabPage2.Controls.Add(Me.text_admuin)
            Me.TabPage2.Controls.Add(Me.interface_box)
            Me.TabPage2.Location = New System.Drawing.Point(4, 22)
            Me.TabPage2.Name = "TabPage2"
            Me.TabPage2.Size = New System.Drawing.Size(992, 754)
            Me.TabPage2.Text = "Настройки"
            '
            'text_BasePath
            '
            Me.text_BasePath.Location = New System.Drawing.Point(8, 436)
            Me.text_BasePath.Name = "text_BasePath"
            Me.text_BasePath.Size = New System.Drawing.Size(476, 20)
            '
            'butt_tomoders
            '
            Me.butt_tomoders.Location = New System.Drawing.Point(708, 140)
            Me.butt_tomoders.Name = "butt_tomoders"
            Me.butt_tomoders.Size = New System.Drawing.Size(64, 23)
            Me.butt_tomoders.Text = ">>"
            '
            'butt_tousers
            '
            Me.butt_tousers.Location = New System.Drawing.Point(708, 169)
            Me.butt_tousers.Name = "butt_tousers"
            Me.butt_tousers.Size = New System.Drawing.Size(64, 23)
            Me.butt_tousers.Text = "<<"
            '
            'ModersListBox
            '
            Me.ModersListBox.Location = New System.Drawing.Point(784, 34)
            Me.ModersListBox.Name = "ModersListBox"
            Me.ModersListBox.Size = New System.Drawing.Size(200, 303)
            '
            'list_users
            '
            Me.list_users.Location = New System.Drawing.Point(496, 34)
            Me.list_users.Name = "list_users"
            Me.list_users.Size = New System.Drawing.Size(200, 303)
            '
            'text_TIMEOUT
            '
            Me.text_TIMEOUT.Location = New System.Drawing.Point(8, 462)
            Me.text_TIMEOUT.Name = "text_TIMEOUT"
            Me.text_TIMEOUT.Size = New System.Drawing.Size(100, 20)
            '
            'text_users_filter
            '
            Me.text_users_filter.Location = New System.Drawing.Point(496, 8)
            Me.text_users_filter.Name = "text_users_filter"
            Me.text_users_filter.Size = New System.Drawing.Size(200, 20)
            '
            'text_moders_filter
            '
            Me.text_moders_filter.Location = New System.Drawing.Point(784, 8)
            Me.text_moders_filter.Name = "text_moders_filter"
            Me.text_moders_filter.Size = New System.Drawing.Size(200, 20)
            '
            'list_user_commands
            '
            Me.list_user_commands.Location = New System.Drawing.Point(8, 490)
            Me.list_user_commands.Name = "list_user_commands"
            Me.list_user_commands.Size = New System.Drawing.Size(370, 186)
            '
            'butt_add_uesercmd
            '
            Me.butt_add_uesercmd.Location = New System.Drawing.Point(384, 490)
            Me.butt_add_uesercmd.Name = "butt_add_uesercmd"
            Me.butt_add_uesercmd.Size = New System.Drawing.Size(100, 23)
            Me.butt_add_uesercmd.Text = "Добавить"
            '
            'butt_del_uesercmd
            '
            Me.butt_del_uesercmd.Location = New System.Drawing.Point(384, 548)
            Me.butt_del_uesercmd.Name = "butt_del_uesercmd"
            Me.butt_del_uesercmd.Size = New System.Drawing.Size(100, 23)
            Me.butt_del_uesercmd.Text = "Удалить"
            '
            'butt_mod_uesercmd
            '
            Me.butt_mod_uesercmd.Location = New System.Drawing.Point(384, 519)
            Me.butt_mod_uesercmd.Name = "butt_mod_uesercmd"
            Me.butt_mod_uesercmd.Size = New System.Drawing.Size(100, 23)
            Me.butt_mod_uesercmd.Text = "Изменить"
            '
            'text_chat
            '
            Me.text_chat.Location = New System.Drawing.Point(8, 8)
            Me.text_chat.Multiline = True
            Me.text_chat.Name = "text_chat"
            Me.text_chat.ReadOnly = True
            Me.text_chat.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.text_chat.Size = New System.Drawing.Size(476, 420)
            '
            'text_admuin
            '
            Me.text_admuin.Location = New System.Drawing.Point(114, 462)
            Me.text_admuin.Name = "text_admuin"
            Me.text_admuin.Size = New System.Drawing.Size(150, 20)
            '
            'interface_box
            '
            Me.interface_box.Controls.Add(Me.list_srooms)
            Me.interface_box.Controls.Add(Me.AddReklCheckBox)
            Me.interface_box.Controls.Add(Me.text_rooms_limit)
            Me.interface_box.Controls.Add(Me.Check_cityon)
            Me.interface_box.Controls.Add(Me.check_antimat)
            Me.interface_box.Controls.Add(Me.text_users_limit)
            Me.interface_box.Controls.Add(Me.text_msglimit)
            Me.interface_box.Controls.Add(Me.text_timchat)
            Me.interface_box.Controls.Add(Me.Check_onoff)
            Me.interface_box.Controls.Add(Me.Check_killpust)
            Me.interface_box.Location = New System.Drawing.Point(496, 345)
            Me.interface_box.Name = "interface_box"
            Me.interface_box.Size = New System.Drawing.Size(488, 341)
            Me.interface_box.Text = "Интерфейс"
            '
            'list_srooms
            '
            Me.list_srooms.Location = New System.Drawing.Point(6, 19)
            Me.list_srooms.Name = "list_srooms"
            Me.list_srooms.Size = New System.Drawing.Size(200, 303)
            '
            'AddReklCheckBox
            '
            Me.AddReklCheckBox.Location = New System.Drawing.Point(212, 125)
            Me.AddReklCheckBox.Name = "AddReklCheckBox"
            Me.AddReklCheckBox.Size = New System.Drawing.Size(137, 17)
            Me.AddReklCheckBox.Text = "Добавлять рекламу"
            '
            'text_rooms_limit
            '
            Me.text_rooms_limit.Location = New System.Drawing.Point(212, 19)
            Me.text_rooms_limit.Name = "text_rooms_limit"
            Me.text_rooms_limit.Size = New System.Drawing.Size(80, 20)
            '
            'Check_cityon
            '
            Me.Check_cityon.Location = New System.Drawing.Point(212, 148)
            Me.Check_cityon.Name = "Check_cityon"
            Me.Check_cityon.Size = New System.Drawing.Size(130, 17)
            Me.Check_cityon.Text = "Показывать город"
            '
            'check_antimat
            '
            Me.check_antimat.Location = New System.Drawing.Point(212, 171)
            Me.check_antimat.Name = "check_antimat"
            Me.check_antimat.Size = New System.Drawing.Size(67, 17)
            Me.check_antimat.Text = "Антимат"
            '
            'text_users_limit
            '
            Me.text_users_limit.Location = New System.Drawing.Point(212, 45)
            Me.text_users_limit.Name = "text_users_limit"
            Me.text_users_limit.Size = New System.Drawing.Size(80, 20)
            '
            'text_msglimit
            '
            Me.text_msglimit.Location = New System.Drawing.Point(212, 71)
            Me.text_msglimit.Name = "text_msglimit"
            Me.text_msglimit.Size = New System.Drawing.Size(80, 20)
            '
            'text_timchat
            '
            Me.text_timchat.Location = New System.Drawing.Point(212, 97)
            Me.text_timchat.Name = "text_timchat"
            Me.text_timchat.Size = New System.Drawing.Size(80, 20)
            '
            'Check_onoff
            '
            Me.Check_onoff.Location = New System.Drawing.Point(212, 194)
            Me.Check_onoff.Name = "Check_onoff"
            Me.Check_onoff.Size = New System.Drawing.Size(193, 17)
            Me.Check_onoff.Text = "Сообщать о входе и выходе"
            '
            'Check_killpust
            '
            Me.Check_killpust.Location = New System.Drawing.Point(212, 217)
            Me.Check_killpust.Name = "Check_killpust"
            Me.Check_killpust.Size = New System.Drawing.Size(172, 17)
            Me.Check_killpust.Text = "Удалять пустые комнаты"
            '
            'TabPage8
            '
            Me.TabPage8.Controls.Add(Me.TextBox1)
            Me.TabPage8.Controls.Add(Me.TextBox9)
            Me.TabPage8.Controls.Add(Me.TextBox10)
            Me.TabPage8.Controls.Add(Me.TextBox12)
            Me.TabPage8.Controls.Add(Me.TextBox5)
            Me.TabPage8.Controls.Add(Me.TextBox6)
            Me.TabPage8.Controls.Add(Me.TextBox7)
            Me.TabPage8.Controls.Add(Me.TextBox8)
            Me.TabPage8.Controls.Add(Me.TextBox3)
            Me.TabPage8.Controls.Add(Me.TextBox4)
            Me.TabPage8.Controls.Add(Me.TextBox2)
            Me.TabPage8.Controls.Add(Me.TextBox49)
            Me.TabPage8.Controls.Add(Me.TextBox50)
            Me.TabPage8.Controls.Add(Me.TextBox51)
            Me.TabPage8.Controls.Add(Me.TextBox52)
            Me.TabPage8.Controls.Add(Me.TextBox53)
            Me.TabPage8.Controls.Add(Me.TextBox54)
            Me.TabPage8.Controls.Add(Me.TextBox55)
            Me.TabPage8.Controls.Add(Me.TextBox56)
            Me.TabPage8.Controls.Add(Me.TextBox57)
            Me.TabPage8.Controls.Add(Me.TextBox58)
            Me.TabPage8.Controls.Add(Me.TextBox59)
            Me.TabPage8.Controls.Add(Me.TextBox60)
            Me.TabPage8.Controls.Add(Me.TextBox37)
            Me.TabPage8.Controls.Add(Me.TextBox38)
            Me.TabPage8.Controls.Add(Me.TextBox39)
            Me.TabPage8.Controls.Add(Me.TextBox40)
            Me.TabPage8.Controls.Add(Me.TextBox41)
            Me.TabPage8.Controls.Add(Me.TextBox42)
            Me.TabPage8.Controls.Add(Me.TextBox43)
            Me.TabPage8.Controls.Add(Me.TextBox44)
            Me.TabPage8.Controls.Add(Me.TextBox45)
            Me.TabPage8.Controls.Add(Me.TextBox46)
            Me.TabPage8.Controls.Add(Me.TextBox47)
            Me.TabPage8.Controls.Add(Me.TextBox48)
            Me.TabPage8.Controls.Add(Me.TextBox25)
            Me.TabPage8.Controls.Add(Me.TextBox26)
            Me.TabPage8.Controls.Add(Me.TextBox27)
            Me.TabPage8.Controls.Add(Me.TextBox28)
            Me.TabPage8.Controls.Add(Me.TextBox29)
            Me.TabPage8.Controls.Add(Me.TextBox30)
            Me.TabPage8.Controls.Add(Me.TextBox31)
            Me.TabPage8.Controls.Add(Me.TextBox32)
            Me.TabPage8.Controls.Add(Me.TextBox33)
            Me.TabPage8.Controls.Add(Me.TextBox34)
            Me.TabPage8.Controls.Add(Me.TextBox35)
            Me.TabPage8.Controls.Add(Me.TextBox36)
            Me.TabPage8.Controls.Add(Me.TextBox13)
            Me.TabPage8.Controls.Add(Me.TextBox14)
            Me.TabPage8.Controls.Add(Me.TextBox15)
            Me.TabPage8.Controls.Add(Me.TextBox16)
            Me.TabPage8.Controls.Add(Me.TextBox17)
            Me.TabPage8.Controls.Add(Me.TextBox18)
            Me.TabPage8.Controls.Add(Me.TextBox19)
            Me.TabPage8.Controls.Add(Me.TextBox20)
            Me.TabPage8.Controls.Add(Me.TextBox21)
            Me.TabPage8.Controls.Add(Me.TextBox22)
            Me.TabPage8.Controls.Add(Me.TextBox23)
            Me.TabPage8.Controls.Add(Me.TextBox24)
            Me.TabPage8.Controls.Add(Me.list_rooms)
            Me.TabPage8.Controls.Add(Me.SiteLinkLabel)
            Me.TabPage8.Controls.Add(Me.TextBox61)
            Me.TabPage8.Controls.Add(Me.TextBox11)
            Me.TabPage8.Controls.Add(Me.TextBox62)
            Me.TabPage8.Controls.Add(Me.TextBox63)
            Me.TabPage8.Controls.Add(Me.TextBox64)
            Me.TabPage8.Controls.Add(Me.TextBox65)
            Me.TabPage8.Controls.Add(Me.TextBox66)
            Me.TabPage8.Controls.Add(Me.TextBox67)
            Me.TabPage8.Controls.Add(Me.TextBox68)
            Me.TabPage8.Controls.Add(Me.TextBox69)
            Me.TabPage8.Controls.Add(Me.TextBox70)
            Me.TabPage8.Controls.Add(Me.TextBox72)
            Me.TabPage8.Controls.Add(Me.TextBox71)
            Me.TabPage8.Controls.Add(Me.TextBox73)
            Me.TabPage8.Controls.Add(Me.TextBox74)
            Me.TabPage8.Controls.Add(Me.TextBox75)
            Me.TabPage8.Controls.Add(Me.TextBox76)
            Me.TabPage8.Controls.Add(Me.CommandPanel)
            Me.TabPage8.Location = New System.Drawing.Point(4, 22)
            Me.TabPage8.Name = "TabPage8"
            Me.TabPage8.Size = New System.Drawing.Size(992, 754)
            Me.TabPage8.Text = "Тексты"
            '
            'TextBox1
            '
            Me.TextBox1.Location = New System.Drawing.Point(8, 6)
            Me.TextBox1.Name = "TextBox1"
            Me.TextBox1.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox9
            '
            Me.TextBox9.Location = New System.Drawing.Point(8, 214)
            Me.TextBox9.Name = "TextBox9"
            Me.TextBox9.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox10
            '
            Me.TextBox10.Location = New System.Drawing.Point(8, 240)
            Me.TextBox10.Name = "TextBox10"
            Me.TextBox10.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox12
            '
            Me.TextBox12.Location = New System.Drawing.Point(8, 292)
            Me.TextBox12.Name = "TextBox12"
            Me.TextBox12.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox5
            '
            Me.TextBox5.Location = New System.Drawing.Point(8, 110)
            Me.TextBox5.Name = "TextBox5"
            Me.TextBox5.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox6
            '
            Me.TextBox6.Location = New System.Drawing.Point(8, 136)
            Me.TextBox6.Name = "TextBox6"
            Me.TextBox6.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox7
            '
            Me.TextBox7.Location = New System.Drawing.Point(8, 162)
            Me.TextBox7.Name = "TextBox7"
            Me.TextBox7.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox8
            '
            Me.TextBox8.Location = New System.Drawing.Point(8, 188)
            Me.TextBox8.Name = "TextBox8"
            Me.TextBox8.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox3
            '
            Me.TextBox3.Location = New System.Drawing.Point(8, 58)
            Me.TextBox3.Name = "TextBox3"
            Me.TextBox3.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox4
            '
            Me.TextBox4.Location = New System.Drawing.Point(8, 84)
            Me.TextBox4.Name = "TextBox4"
            Me.TextBox4.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox2
            '
            Me.TextBox2.Location = New System.Drawing.Point(8, 32)
            Me.TextBox2.Name = "TextBox2"
            Me.TextBox2.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox49
            '
            Me.TextBox49.Location = New System.Drawing.Point(498, 266)
            Me.TextBox49.Name = "TextBox49"
            Me.TextBox49.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox50
            '
            Me.TextBox50.Location = New System.Drawing.Point(498, 292)
            Me.TextBox50.Name = "TextBox50"
            Me.TextBox50.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox51
            '
            Me.TextBox51.Location = New System.Drawing.Point(498, 318)
            Me.TextBox51.Name = "TextBox51"
            Me.TextBox51.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox52
            '
            Me.TextBox52.Location = New System.Drawing.Point(498, 344)
            Me.TextBox52.Name = "TextBox52"
            Me.TextBox52.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox53
            '
            Me.TextBox53.Location = New System.Drawing.Point(498, 370)
            Me.TextBox53.Name = "TextBox53"
            Me.TextBox53.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox54
            '
            Me.TextBox54.Location = New System.Drawing.Point(498, 396)
            Me.TextBox54.Name = "TextBox54"
            Me.TextBox54.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox55
            '
            Me.TextBox55.Location = New System.Drawing.Point(498, 422)
            Me.TextBox55.Name = "TextBox55"
            Me.TextBox55.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox56
            '
            Me.TextBox56.Location = New System.Drawing.Point(498, 448)
            Me.TextBox56.Name = "TextBox56"
            Me.TextBox56.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox57
            '
            Me.TextBox57.Location = New System.Drawing.Point(498, 474)
            Me.TextBox57.Name = "TextBox57"
            Me.TextBox57.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox58
            '
            Me.TextBox58.Location = New System.Drawing.Point(743, 6)
            Me.TextBox58.Name = "TextBox58"
            Me.TextBox58.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox59
            '
            Me.TextBox59.Location = New System.Drawing.Point(743, 32)
            Me.TextBox59.Name = "TextBox59"
            Me.TextBox59.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox60
            '
            Me.TextBox60.Location = New System.Drawing.Point(743, 58)
            Me.TextBox60.Name = "TextBox60"
            Me.TextBox60.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox37
            '
            Me.TextBox37.Location = New System.Drawing.Point(253, 448)
            Me.TextBox37.Name = "TextBox37"
            Me.TextBox37.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox38
            '
            Me.TextBox38.Location = New System.Drawing.Point(253, 474)
            Me.TextBox38.Name = "TextBox38"
            Me.TextBox38.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox39
            '
            Me.TextBox39.Location = New System.Drawing.Point(498, 6)
            Me.TextBox39.Name = "TextBox39"
            Me.TextBox39.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox40
            '
            Me.TextBox40.Location = New System.Drawing.Point(498, 32)
            Me.TextBox40.Name = "TextBox40"
            Me.TextBox40.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox41
            '
            Me.TextBox41.Location = New System.Drawing.Point(498, 58)
            Me.TextBox41.Name = "TextBox41"
            Me.TextBox41.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox42
            '
            Me.TextBox42.Location = New System.Drawing.Point(498, 84)
            Me.TextBox42.Name = "TextBox42"
            Me.TextBox42.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox43
            '
            Me.TextBox43.Location = New System.Drawing.Point(498, 110)
            Me.TextBox43.Name = "TextBox43"
            Me.TextBox43.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox44
            '
            Me.TextBox44.Location = New System.Drawing.Point(498, 136)
            Me.TextBox44.Name = "TextBox44"
            Me.TextBox44.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox45
            '
            Me.TextBox45.Location = New System.Drawing.Point(498, 162)
            Me.TextBox45.Name = "TextBox45"
            Me.TextBox45.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox46
            '
            Me.TextBox46.Location = New System.Drawing.Point(498, 188)
            Me.TextBox46.Name = "TextBox46"
            Me.TextBox46.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox47
            '
            Me.TextBox47.Location = New System.Drawing.Point(498, 214)
            Me.TextBox47.Name = "TextBox47"
            Me.TextBox47.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox48
            '
            Me.TextBox48.Location = New System.Drawing.Point(498, 240)
            Me.TextBox48.Name = "TextBox48"
            Me.TextBox48.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox25
            '
            Me.TextBox25.Location = New System.Drawing.Point(253, 136)
            Me.TextBox25.Name = "TextBox25"
            Me.TextBox25.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox26
            '
            Me.TextBox26.Location = New System.Drawing.Point(253, 162)
            Me.TextBox26.Name = "TextBox26"
            Me.TextBox26.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox27
            '
            Me.TextBox27.Location = New System.Drawing.Point(253, 188)
            Me.TextBox27.Name = "TextBox27"
            Me.TextBox27.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox28
            '
            Me.TextBox28.Location = New System.Drawing.Point(253, 214)
            Me.TextBox28.Name = "TextBox28"
            Me.TextBox28.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox29
            '
            Me.TextBox29.Location = New System.Drawing.Point(253, 240)
            Me.TextBox29.Name = "TextBox29"
            Me.TextBox29.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox30
            '
            Me.TextBox30.Location = New System.Drawing.Point(253, 266)
            Me.TextBox30.Name = "TextBox30"
            Me.TextBox30.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox31
            '
            Me.TextBox31.Location = New System.Drawing.Point(253, 292)
            Me.TextBox31.Name = "TextBox31"
            Me.TextBox31.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox32
            '
            Me.TextBox32.Location = New System.Drawing.Point(253, 318)
            Me.TextBox32.Name = "TextBox32"
            Me.TextBox32.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox33
            '
            Me.TextBox33.Location = New System.Drawing.Point(253, 344)
            Me.TextBox33.Name = "TextBox33"
            Me.TextBox33.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox34
            '
            Me.TextBox34.Location = New System.Drawing.Point(253, 370)
            Me.TextBox34.Name = "TextBox34"
            Me.TextBox34.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox35
            '
            Me.TextBox35.Location = New System.Drawing.Point(253, 396)
            Me.TextBox35.Name = "TextBox35"
            Me.TextBox35.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox36
            '
            Me.TextBox36.Location = New System.Drawing.Point(253, 422)
            Me.TextBox36.Name = "TextBox36"
            Me.TextBox36.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox13
            '
            Me.TextBox13.Location = New System.Drawing.Point(8, 318)
            Me.TextBox13.Name = "TextBox13"
            Me.TextBox13.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox14
            '
            Me.TextBox14.Location = New System.Drawing.Point(8, 344)
            Me.TextBox14.Name = "TextBox14"
            Me.TextBox14.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox15
            '
            Me.TextBox15.Location = New System.Drawing.Point(8, 370)
            Me.TextBox15.Name = "TextBox15"
            Me.TextBox15.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox16
            '
            Me.TextBox16.Location = New System.Drawing.Point(8, 396)
            Me.TextBox16.Name = "TextBox16"
            Me.TextBox16.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox17
            '
            Me.TextBox17.Location = New System.Drawing.Point(8, 422)
            Me.TextBox17.Name = "TextBox17"
            Me.TextBox17.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox18
            '
            Me.TextBox18.Location = New System.Drawing.Point(8, 448)
            Me.TextBox18.Name = "TextBox18"
            Me.TextBox18.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox19
            '
            Me.TextBox19.Location = New System.Drawing.Point(8, 474)
            Me.TextBox19.Name = "TextBox19"
            Me.TextBox19.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox20
            '
            Me.TextBox20.Location = New System.Drawing.Point(253, 6)
            Me.TextBox20.Name = "TextBox20"
            Me.TextBox20.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox21
            '
            Me.TextBox21.Location = New System.Drawing.Point(253, 32)
            Me.TextBox21.Name = "TextBox21"
            Me.TextBox21.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox22
            '
            Me.TextBox22.Location = New System.Drawing.Point(253, 58)
            Me.TextBox22.Name = "TextBox22"
            Me.TextBox22.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox23
            '
            Me.TextBox23.Location = New System.Drawing.Point(253, 84)
            Me.TextBox23.Name = "TextBox23"
            Me.TextBox23.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox24
            '
            Me.TextBox24.Location = New System.Drawing.Point(253, 110)
            Me.TextBox24.Name = "TextBox24"
            Me.TextBox24.Size = New System.Drawing.Size(235, 20)
            '
            'list_rooms
            '
            Me.list_rooms.Location = New System.Drawing.Point(8, 502)
            Me.list_rooms.Name = "list_rooms"
            Me.list_rooms.Size = New System.Drawing.Size(150, 160)
            '
            'SiteLinkLabel
            '
            Me.SiteLinkLabel.Location = New System.Drawing.Point(8, 668)
            Me.SiteLinkLabel.Name = "SiteLinkLabel"
            Me.SiteLinkLabel.Size = New System.Drawing.Size(100, 13)
            Me.SiteLinkLabel.Text = "Сайт программы"
            '
            'TextBox61
            '
            Me.TextBox61.Location = New System.Drawing.Point(743, 84)
            Me.TextBox61.Name = "TextBox61"
            Me.TextBox61.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox11
            '
            Me.TextBox11.Location = New System.Drawing.Point(8, 266)
            Me.TextBox11.Name = "TextBox11"
            Me.TextBox11.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox62
            '
            Me.TextBox62.Location = New System.Drawing.Point(743, 110)
            Me.TextBox62.Name = "TextBox62"
            Me.TextBox62.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox63
            '
            Me.TextBox63.Location = New System.Drawing.Point(743, 136)
            Me.TextBox63.Name = "TextBox63"
            Me.TextBox63.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox64
            '
            Me.TextBox64.Location = New System.Drawing.Point(743, 162)
            Me.TextBox64.Name = "TextBox64"
            Me.TextBox64.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox65
            '
            Me.TextBox65.Location = New System.Drawing.Point(743, 188)
            Me.TextBox65.Name = "TextBox65"
            Me.TextBox65.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox66
            '
            Me.TextBox66.Location = New System.Drawing.Point(743, 214)
            Me.TextBox66.Name = "TextBox66"
            Me.TextBox66.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox67
            '
            Me.TextBox67.Location = New System.Drawing.Point(743, 240)
            Me.TextBox67.Name = "TextBox67"
            Me.TextBox67.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox68
            '
            Me.TextBox68.Location = New System.Drawing.Point(743, 266)
            Me.TextBox68.Name = "TextBox68"
            Me.TextBox68.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox69
            '
            Me.TextBox69.Location = New System.Drawing.Point(743, 292)
            Me.TextBox69.Name = "TextBox69"
            Me.TextBox69.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox70
            '
            Me.TextBox70.Location = New System.Drawing.Point(743, 318)
            Me.TextBox70.Name = "TextBox70"
            Me.TextBox70.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox72
            '
            Me.TextBox72.Location = New System.Drawing.Point(743, 370)
            Me.TextBox72.Name = "TextBox72"
            Me.TextBox72.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox71
            '
            Me.TextBox71.Location = New System.Drawing.Point(743, 344)
            Me.TextBox71.Name = "TextBox71"
            Me.TextBox71.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox73
            '
            Me.TextBox73.Location = New System.Drawing.Point(743, 396)
            Me.TextBox73.Name = "TextBox73"
            Me.TextBox73.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox74
            '
            Me.TextBox74.Location = New System.Drawing.Point(743, 422)
            Me.TextBox74.Name = "TextBox74"
            Me.TextBox74.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox75
            '
            Me.TextBox75.Location = New System.Drawing.Point(743, 448)
            Me.TextBox75.Name = "TextBox75"
            Me.TextBox75.Size = New System.Drawing.Size(235, 20)
            '
            'TextBox76
            '
            Me.TextBox76.Location = New System.Drawing.Point(743, 474)
            Me.TextBox76.Name = "TextBox76"
            Me.TextBox76.Size = New System.Drawing.Size(235, 20)
            '
            'CommandPanel
            '
            Me.CommandPanel.Controls.Add(Me.cmd_stat)
            Me.CommandPanel.Controls.Add(Me.cmd_top)
            Me.CommandPanel.Controls.Add(Me.text_topl)
            Me.CommandPanel.Controls.Add(Me.cmd_ban)
            Me.CommandPanel.Controls.Add(Me.cmd_kik)
            Me.CommandPanel.Controls.Add(Me.cmd_sup)
            Me.CommandPanel.Controls.Add(Me.cmd_users_all)
            Me.CommandPanel.Controls.Add(Me.cmd_users_room)
            Me.CommandPanel.Controls.Add(Me.cmd_room_go)
            Me.CommandPanel.Controls.Add(Me.cmd_room_create)
            Me.CommandPanel.Controls.Add(Me.cmd_rename)
            Me.CommandPanel.Controls.Add(Me.cmd_read_info)
            Me.CommandPanel.Controls.Add(Me.cmd_set_info)
            Me.CommandPanel.Controls.Add(Me.cmd_setcity)
            Me.CommandPanel.Controls.Add(Me.cmd_rules)
            Me.CommandPanel.Controls.Add(Me.cmd_exit)
            Me.CommandPanel.Controls.Add(Me.cmd_go)
            Me.CommandPanel.Controls.Add(Me.cmd_reg)
            Me.CommandPanel.Controls.Add(Me.cmd_help)
            Me.CommandPanel.Controls.Add(Me.text_vikid)
            Me.CommandPanel.Controls.Add(Me.dialog_golo)
            Me.CommandPanel.Location = New System.Drawing.Point(166, 502)
            Me.CommandPanel.Name = "CommandPanel"
            Me.CommandPanel.Size = New System.Drawing.Size(818, 248)
            '
            'cmd_stat
            '
            Me.cmd_stat.Location = New System.Drawing.Point(3, 3)
            Me.cmd_stat.Name = "cmd_stat"
            Me.cmd_stat.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_top
            '
            Me.cmd_top.Location = New System.Drawing.Point(83, 3)
            Me.cmd_top.Name = "cmd_top"
            Me.cmd_top.Size = New System.Drawing.Size(76, 20)
            '
            'text_topl
            '
            Me.text_topl.Location = New System.Drawing.Point(163, 3)
            Me.text_topl.Name = "text_topl"
            Me.text_topl.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_ban
            '
            Me.cmd_ban.Location = New System.Drawing.Point(243, 3)
            Me.cmd_ban.Name = "cmd_ban"
            Me.cmd_ban.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_kik
            '
            Me.cmd_kik.Location = New System.Drawing.Point(323, 3)
            Me.cmd_kik.Name = "cmd_kik"
            Me.cmd_kik.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_sup
            '
            Me.cmd_sup.Location = New System.Drawing.Point(403, 3)
            Me.cmd_sup.Name = "cmd_sup"
            Me.cmd_sup.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_users_all
            '
            Me.cmd_users_all.Location = New System.Drawing.Point(483, 3)
            Me.cmd_users_all.Name = "cmd_users_all"
            Me.cmd_users_all.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_users_room
            '
            Me.cmd_users_room.Location = New System.Drawing.Point(563, 3)
            Me.cmd_users_room.Name = "cmd_users_room"
            Me.cmd_users_room.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_room_go
            '
            Me.cmd_room_go.Location = New System.Drawing.Point(643, 3)
            Me.cmd_room_go.Name = "cmd_room_go"
            Me.cmd_room_go.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_room_create
            '
            Me.cmd_room_create.Location = New System.Drawing.Point(723, 3)
            Me.cmd_room_create.Name = "cmd_room_create"
            Me.cmd_room_create.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_rename
            '
            Me.cmd_rename.Location = New System.Drawing.Point(3, 29)
            Me.cmd_rename.Name = "cmd_rename"
            Me.cmd_rename.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_read_info
            '
            Me.cmd_read_info.Location = New System.Drawing.Point(83, 29)
            Me.cmd_read_info.Name = "cmd_read_info"
            Me.cmd_read_info.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_set_info
            '
            Me.cmd_set_info.Location = New System.Drawing.Point(163, 29)
            Me.cmd_set_info.Name = "cmd_set_info"
            Me.cmd_set_info.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_setcity
            '
            Me.cmd_setcity.Location = New System.Drawing.Point(243, 29)
            Me.cmd_setcity.Name = "cmd_setcity"
            Me.cmd_setcity.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_rules
            '
            Me.cmd_rules.Location = New System.Drawing.Point(323, 29)
            Me.cmd_rules.Name = "cmd_rules"
            Me.cmd_rules.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_exit
            '
            Me.cmd_exit.Location = New System.Drawing.Point(403, 29)
            Me.cmd_exit.Name = "cmd_exit"
            Me.cmd_exit.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_go
            '
            Me.cmd_go.Location = New System.Drawing.Point(483, 29)
            Me.cmd_go.Name = "cmd_go"
            Me.cmd_go.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_reg
            '
            Me.cmd_reg.Location = New System.Drawing.Point(563, 29)
            Me.cmd_reg.Name = "cmd_reg"
            Me.cmd_reg.Size = New System.Drawing.Size(76, 20)
            '
            'cmd_help
            '
            Me.cmd_help.Location = New System.Drawing.Point(643, 29)
            Me.cmd_help.Name = "cmd_help"
            Me.cmd_help.Size = New System.Drawing.Size(76, 20)
            '
            'text_vikid
            '
            Me.text_vikid.Location = New System.Drawing.Point(723, 29)
            Me.text_vikid.Name = "text_vikid"
            Me.text_vikid.Size = New System.Drawing.Size(76, 20)
            '
            'dialog_golo
            '
            Me.dialog_golo.Controls.Add(Me.text_votesres)
            Me.dialog_golo.Controls.Add(Me.list_votes)
            Me.dialog_golo.Controls.Add(Me.newssend)
            Me.dialog_golo.Location = New System.Drawing.Point(3, 55)
            Me.dialog_golo.Name = "dialog_golo"
            Me.dialog_golo.Size = New System.Drawing.Size(812, 190)
            Me.dialog_golo.Text = "Голосование"
            '
            'text_votesres
            '
            Me.text_votesres.Location = New System.Drawing.Point(212, 19)
            Me.text_votesres.Multiline = True
            Me.text_votesres.Name = "text_votesres"
            Me.text_votesres.ReadOnly = True
            Me.text_votesres.Size = New System.Drawing.Size(200, 105)
            '
            'list_votes
            '
            Me.list_votes.Location = New System.Drawing.Point(6, 19)
            Me.list_votes.Name = "list_votes"
            Me.list_votes.Size = New System.Drawing.Size(200, 108)
            '
            'newssend
            '
            Me.newssend.Controls.Add(Me.Group_vic)
            Me.newssend.Location = New System.Drawing.Point(418, 19)
            Me.newssend.Name = "newssend"
            Me.newssend.Size = New System.Drawing.Size(388, 165)
            Me.newssend.Text = "Рассылка"
            '
            'Group_vic
            '
            Me.Group_vic.Controls.Add(Me.label_license)
            Me.Group_vic.Controls.Add(Me.check_vkill)
            Me.Group_vic.Controls.Add(Me.group_alerts)
            Me.Group_vic.Location = New System.Drawing.Point(6, 19)
            Me.Group_vic.Name = "Group_vic"
            Me.Group_vic.Size = New System.Drawing.Size(376, 140)
            Me.Group_vic.Text = "Викторина"
            '
            'label_license
            '
            Me.label_license.Location = New System.Drawing.Point(6, 80)
            Me.label_license.Name = "label_license"
            Me.label_license.Size = New System.Drawing.Size(364, 54)
            '
            'check_vkill
            '
            Me.check_vkill.Location = New System.Drawing.Point(6, 60)
            Me.check_vkill.Name = "check_vkill"
            Me.check_vkill.Size = New System.Drawing.Size(116, 17)
            Me.check_vkill.Text = "Удалять за мат"
            '
            'group_alerts
            '
            Me.group_alerts.Location = New System.Drawing.Point(212, 19)
            Me.group_alerts.Name = "group_alerts"
            Me.group_alerts.Size = New System.Drawing.Size(158, 55)
            Me.group_alerts.Text = "Оповещения"
            '
            'FileOpenDialog
            '
            '
            'SenderTimer
            '
            Me.SenderTimer.Enabled = True
            Me.SenderTimer.Interval = 500
            '
            'TrayIcon
            '
            Me.TrayIcon.Text = "ICQ чат"
            '
            'ChatClientForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1000, 780)
            Me.Controls.Add(Me.MainTabControl)
            Me.Name = "ChatClientForm"
            Me.Text = "ICQ чат"
            Me.MainTabControl.ResumeLayout(False)
            Me.MainTabControl.PerformLayout()
            Me.FirstTabPage.ResumeLayout(False)
            Me.FirstTabPage.PerformLayout()
            Me.TabPage2.ResumeLayout(False)
            Me.TabPage2.PerformLayout()
            Me.interface_box.ResumeLayout(False)
            Me.interface_box.PerformLayout()
            Me.TabPage8.ResumeLayout(False)
            Me.TabPage8.PerformLayout()
            Me.CommandPanel.ResumeLayout(False)
            Me.CommandPanel.PerformLayout()
            Me.dialog_golo.ResumeLayout(False)
            Me.dialog_golo.PerformLayout()
            Me.newssend.ResumeLayout(False)
            Me.newssend.PerformLayout()
            Me.Group_vic.ResumeLayout(False)
            Me.Group_vic.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

        Friend WithEvents LoadProgressBar As System.Windows.Forms.ProgressBar
        Friend WithEvents MainTabControl As System.Windows.Forms.TabControl
        Friend WithEvents FirstTabPage As System.Windows.Forms.TabPage
        Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
        Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
        Friend WithEvents StatusComboBox As System.Windows.Forms.ComboBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents text_UIN As System.Windows.Forms.TextBox
        Friend WithEvents HideOnTrayButton As System.Windows.Forms.Button
        Friend WithEvents butt_offline As System.Windows.Forms.Button
        Friend WithEvents butt_online As System.Windows.Forms.Button
        Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
        Friend WithEvents text_BasePath As System.Windows.Forms.TextBox
        Friend WithEvents butt_tomoders As System.Windows.Forms.Button
        Friend WithEvents butt_tousers As System.Windows.Forms.Button
        Friend WithEvents ModersGroupBox As System.Windows.Forms.GroupBox
        Friend WithEvents ModersListBox As System.Windows.Forms.ListBox
        Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
        Friend WithEvents list_users As System.Windows.Forms.ListBox
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents text_TIMEOUT As System.Windows.Forms.TextBox
        Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents FileOpenDialog As System.Windows.Forms.OpenFileDialog
        Friend WithEvents butt_refbase As System.Windows.Forms.Button
        Friend WithEvents text_users_filter As System.Windows.Forms.TextBox
        Friend WithEvents text_moders_filter As System.Windows.Forms.TextBox
        Friend WithEvents list_user_commands As System.Windows.Forms.ListBox
        Friend WithEvents butt_add_uesercmd As System.Windows.Forms.Button
        Friend WithEvents butt_del_uesercmd As System.Windows.Forms.Button
        Friend WithEvents butt_mod_uesercmd As System.Windows.Forms.Button
        Friend WithEvents SenderTimer As System.Windows.Forms.Timer
        Friend WithEvents timer_pinger As System.Windows.Forms.Timer
        Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
        Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
        Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
        Friend WithEvents text_chat As System.Windows.Forms.TextBox
        Friend WithEvents s8 As System.Windows.Forms.TextBox
        Friend WithEvents l8 As System.Windows.Forms.Label
        Friend WithEvents s5 As System.Windows.Forms.TextBox
        Friend WithEvents l5 As System.Windows.Forms.Label
        Friend WithEvents s4 As System.Windows.Forms.TextBox
        Friend WithEvents l4 As System.Windows.Forms.Label
        Friend WithEvents s3 As System.Windows.Forms.TextBox
        Friend WithEvents l3 As System.Windows.Forms.Label
        Friend WithEvents s2 As System.Windows.Forms.TextBox
        Friend WithEvents l2 As System.Windows.Forms.Label
        Friend WithEvents s1 As System.Windows.Forms.TextBox
        Friend WithEvents l1 As System.Windows.Forms.Label
        Friend WithEvents Label40 As System.Windows.Forms.Label
        Friend WithEvents text_admuin As System.Windows.Forms.TextBox
        Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
        Friend WithEvents interface_box As System.Windows.Forms.GroupBox
        Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
        Friend WithEvents butt_modroom As System.Windows.Forms.Button
        Friend WithEvents butt_addroom As System.Windows.Forms.Button
        Friend WithEvents butt_delroom As System.Windows.Forms.Button
        Friend WithEvents list_srooms As System.Windows.Forms.ListBox
        Friend WithEvents butt_openrekl As System.Windows.Forms.Button
        Friend WithEvents AddReklCheckBox As System.Windows.Forms.CheckBox
        Friend WithEvents Label32 As System.Windows.Forms.Label
        Friend WithEvents text_rooms_limit As System.Windows.Forms.TextBox
        Friend WithEvents Check_cityon As System.Windows.Forms.CheckBox
        Friend WithEvents check_antimat As System.Windows.Forms.CheckBox
        Friend WithEvents Label33 As System.Windows.Forms.Label
        Friend WithEvents text_users_limit As System.Windows.Forms.TextBox
        Friend WithEvents Label48 As System.Windows.Forms.Label
        Friend WithEvents Label47 As System.Windows.Forms.Label
        Friend WithEvents text_msglimit As System.Windows.Forms.TextBox
        Friend WithEvents butt_openmatbase As System.Windows.Forms.Button
        Friend WithEvents Label50 As System.Windows.Forms.Label
        Friend WithEvents Label51 As System.Windows.Forms.Label
        Friend WithEvents text_timchat As System.Windows.Forms.TextBox
        Friend WithEvents Timer_chatter As System.Windows.Forms.Timer
        Friend WithEvents Check_onoff As System.Windows.Forms.CheckBox
        Friend WithEvents Check_killpust As System.Windows.Forms.CheckBox
        Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
        Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox53 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox54 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox55 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox56 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox57 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox58 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox59 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox60 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox48 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
        Friend WithEvents list_rooms As System.Windows.Forms.ListBox
        Friend WithEvents SiteLinkLabel As System.Windows.Forms.LinkLabel
        Friend WithEvents s7 As System.Windows.Forms.TextBox
        Friend WithEvents l7 As System.Windows.Forms.Label
        Friend WithEvents s6 As System.Windows.Forms.TextBox
        Friend WithEvents l6 As System.Windows.Forms.Label
        Friend WithEvents TextBox61 As System.Windows.Forms.TextBox
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
        Friend WithEvents Label35 As System.Windows.Forms.Label
        Friend WithEvents TextBox62 As System.Windows.Forms.TextBox
        Friend WithEvents Label34 As System.Windows.Forms.Label
        Friend WithEvents Label36 As System.Windows.Forms.Label
        Friend WithEvents TextBox63 As System.Windows.Forms.TextBox
        Friend WithEvents Label37 As System.Windows.Forms.Label
        Friend WithEvents Label38 As System.Windows.Forms.Label
        Friend WithEvents TextBox64 As System.Windows.Forms.TextBox
        Friend WithEvents Label39 As System.Windows.Forms.Label
        Friend WithEvents TextBox65 As System.Windows.Forms.TextBox
        Friend WithEvents Label52 As System.Windows.Forms.Label
        Friend WithEvents Label54 As System.Windows.Forms.Label
        Friend WithEvents Label53 As System.Windows.Forms.Label
        Friend WithEvents TextBox66 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox67 As System.Windows.Forms.TextBox
        Friend WithEvents Label55 As System.Windows.Forms.Label
        Friend WithEvents TextBox68 As System.Windows.Forms.TextBox
        Friend WithEvents Label56 As System.Windows.Forms.Label
        Friend WithEvents Label57 As System.Windows.Forms.Label
        Friend WithEvents Label59 As System.Windows.Forms.Label
        Friend WithEvents Label58 As System.Windows.Forms.Label
        Friend WithEvents Label60 As System.Windows.Forms.Label
        Friend WithEvents Label61 As System.Windows.Forms.Label
        Friend WithEvents Label62 As System.Windows.Forms.Label
        Friend WithEvents Label63 As System.Windows.Forms.Label
        Friend WithEvents Label64 As System.Windows.Forms.Label
        Friend WithEvents Label65 As System.Windows.Forms.Label
        Friend WithEvents Label66 As System.Windows.Forms.Label
        Friend WithEvents Label67 As System.Windows.Forms.Label
        Friend WithEvents Label68 As System.Windows.Forms.Label
        Friend WithEvents TextBox69 As System.Windows.Forms.TextBox
        Friend WithEvents Label69 As System.Windows.Forms.Label
        Friend WithEvents Label70 As System.Windows.Forms.Label
        Friend WithEvents TextBox70 As System.Windows.Forms.TextBox
        Friend WithEvents Label71 As System.Windows.Forms.Label
        Friend WithEvents TextBox72 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox71 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox73 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox74 As System.Windows.Forms.TextBox
        Friend WithEvents Label72 As System.Windows.Forms.Label
        Friend WithEvents TextBox75 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox76 As System.Windows.Forms.TextBox
        Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
        Friend WithEvents Label73 As System.Windows.Forms.Label
        Friend WithEvents check_log As System.Windows.Forms.CheckBox
        Friend WithEvents Check_dontsendme As System.Windows.Forms.CheckBox
        Friend WithEvents Check_hideuin As System.Windows.Forms.CheckBox
        Friend WithEvents CommandPanel As System.Windows.Forms.Panel
        Friend WithEvents cmd_stat As System.Windows.Forms.TextBox
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents cmd_top As System.Windows.Forms.TextBox
        Friend WithEvents text_topl As System.Windows.Forms.TextBox
        Friend WithEvents Label49 As System.Windows.Forms.Label
        Friend WithEvents cmd_ban As System.Windows.Forms.TextBox
        Friend WithEvents Label31 As System.Windows.Forms.Label
        Friend WithEvents cmd_kik As System.Windows.Forms.TextBox
        Friend WithEvents Label30 As System.Windows.Forms.Label
        Friend WithEvents butt_opensup As System.Windows.Forms.Button
        Friend WithEvents cmd_sup As System.Windows.Forms.TextBox
        Friend WithEvents Label29 As System.Windows.Forms.Label
        Friend WithEvents butt_openrules As System.Windows.Forms.Button
        Friend WithEvents butt_openhelp As System.Windows.Forms.Button
        Friend WithEvents cmd_users_all As System.Windows.Forms.TextBox
        Friend WithEvents Label28 As System.Windows.Forms.Label
        Friend WithEvents cmd_users_room As System.Windows.Forms.TextBox
        Friend WithEvents Label27 As System.Windows.Forms.Label
        Friend WithEvents cmd_room_go As System.Windows.Forms.TextBox
        Friend WithEvents Label26 As System.Windows.Forms.Label
        Friend WithEvents cmd_room_create As System.Windows.Forms.TextBox
        Friend WithEvents Label25 As System.Windows.Forms.Label
        Friend WithEvents cmd_rename As System.Windows.Forms.TextBox
        Friend WithEvents Label24 As System.Windows.Forms.Label
        Friend WithEvents cmd_read_info As System.Windows.Forms.TextBox
        Friend WithEvents Label23 As System.Windows.Forms.Label
        Friend WithEvents cmd_set_info As System.Windows.Forms.TextBox
        Friend WithEvents Label22 As System.Windows.Forms.Label
        Friend WithEvents cmd_setcity As System.Windows.Forms.TextBox
        Friend WithEvents Label21 As System.Windows.Forms.Label
        Friend WithEvents cmd_rules As System.Windows.Forms.TextBox
        Friend WithEvents Label20 As System.Windows.Forms.Label
        Friend WithEvents cmd_exit As System.Windows.Forms.TextBox
        Friend WithEvents Label19 As System.Windows.Forms.Label
        Friend WithEvents cmd_go As System.Windows.Forms.TextBox
        Friend WithEvents Label18 As System.Windows.Forms.Label
        Friend WithEvents cmd_reg As System.Windows.Forms.TextBox
        Friend WithEvents Label17 As System.Windows.Forms.Label
        Friend WithEvents cmd_help As System.Windows.Forms.TextBox
        Friend WithEvents Label16 As System.Windows.Forms.Label
        Friend WithEvents WaitPictureBox As System.Windows.Forms.PictureBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label42 As System.Windows.Forms.Label
        Friend WithEvents Label41 As System.Windows.Forms.Label
        Friend WithEvents text_vikid As System.Windows.Forms.TextBox
        Friend WithEvents TextBox77 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox78 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox79 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox80 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox81 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox82 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox83 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox84 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox85 As System.Windows.Forms.TextBox
        Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
        Friend WithEvents TextBox86 As System.Windows.Forms.TextBox
        Friend WithEvents cmd_ivote As System.Windows.Forms.TextBox
        Friend WithEvents Label78 As System.Windows.Forms.Label
        Friend WithEvents cmd_voteres As System.Windows.Forms.TextBox
        Friend WithEvents Label77 As System.Windows.Forms.Label
        Friend WithEvents cmd_vote As System.Windows.Forms.TextBox
        Friend WithEvents Label76 As System.Windows.Forms.Label
        Friend WithEvents TextBox87 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox88 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox89 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox90 As System.Windows.Forms.TextBox
        Friend WithEvents Label80 As System.Windows.Forms.Label
        Friend WithEvents TextBox91 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox92 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox93 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox94 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox95 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox96 As System.Windows.Forms.TextBox
        Friend WithEvents dialog_golo As System.Windows.Forms.GroupBox
        Friend WithEvents Label81 As System.Windows.Forms.Label
        Friend WithEvents Label82 As System.Windows.Forms.Label
        Friend WithEvents text_votesres As System.Windows.Forms.TextBox
        Friend WithEvents list_votes As System.Windows.Forms.ListBox
        Friend WithEvents butt_cleanvote As System.Windows.Forms.Button
        Friend WithEvents check_voteson As System.Windows.Forms.CheckBox
        Friend WithEvents butt_modvote As System.Windows.Forms.Button
        Friend WithEvents butt_addvote As System.Windows.Forms.Button
        Friend WithEvents butt_delvote As System.Windows.Forms.Button
        Friend WithEvents Label83 As System.Windows.Forms.Label
        Friend WithEvents maintext As System.Windows.Forms.TextBox
        Friend WithEvents Tab1RadioButton As System.Windows.Forms.RadioButton
        Friend WithEvents rtab2 As System.Windows.Forms.RadioButton
        Friend WithEvents newssend As System.Windows.Forms.GroupBox
        Friend WithEvents butt_news_start As System.Windows.Forms.Button
        Friend WithEvents butt_news_pause As System.Windows.Forms.Button
        Friend WithEvents Group_fil As System.Windows.Forms.GroupBox
        Friend WithEvents text_city As System.Windows.Forms.TextBox
        Friend WithEvents check_cityfilter As System.Windows.Forms.CheckBox
        Friend WithEvents rb_news3 As System.Windows.Forms.RadioButton
        Friend WithEvents rb_news2 As System.Windows.Forms.RadioButton
        Friend WithEvents rb_news1 As System.Windows.Forms.RadioButton
        Friend WithEvents Label84 As System.Windows.Forms.Label
        Friend WithEvents maintext_news As System.Windows.Forms.TextBox
        Friend WithEvents Label85 As System.Windows.Forms.Label
        Friend WithEvents NewsTrackBar As System.Windows.Forms.TrackBar
        Friend WithEvents pb_news As System.Windows.Forms.ProgressBar
        Friend WithEvents Timer_news As System.Windows.Forms.Timer
        Friend WithEvents label_newsstat As System.Windows.Forms.Label
        Friend WithEvents TextBox97 As System.Windows.Forms.TextBox
        Friend WithEvents butt_openinvite As System.Windows.Forms.Button
        Friend WithEvents Label88 As System.Windows.Forms.Label
        Friend WithEvents rtab3 As System.Windows.Forms.RadioButton
        Friend WithEvents Group_vic As GroupBox
        Friend WithEvents Check_vicon As System.Windows.Forms.CheckBox
        Friend WithEvents text_vicinterval As System.Windows.Forms.TextBox
        Friend WithEvents Label87 As System.Windows.Forms.Label
        Friend WithEvents Label86 As System.Windows.Forms.Label
        Friend WithEvents Check_vic_vich As System.Windows.Forms.CheckBox
        Friend WithEvents Check_vic_slo As System.Windows.Forms.CheckBox
        Friend WithEvents Check_vic_del As System.Windows.Forms.CheckBox
        Friend WithEvents Check_vic_um As System.Windows.Forms.CheckBox
        Friend WithEvents Label92 As System.Windows.Forms.Label
        Friend WithEvents Label91 As System.Windows.Forms.Label
        Friend WithEvents Label93 As System.Windows.Forms.Label
        Friend WithEvents text_vicdo As System.Windows.Forms.TextBox
        Friend WithEvents text_vicot As System.Windows.Forms.TextBox
        Friend WithEvents Label90 As System.Windows.Forms.Label
        Friend WithEvents text_viclen As System.Windows.Forms.TextBox
        Friend WithEvents TextBox99 As System.Windows.Forms.TextBox
        Friend WithEvents Label94 As System.Windows.Forms.Label
        Friend WithEvents Label89 As System.Windows.Forms.Label
        Friend WithEvents TextBox100 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox101 As System.Windows.Forms.TextBox
        Friend WithEvents cmd_vic As System.Windows.Forms.TextBox
        Friend WithEvents Label96 As System.Windows.Forms.Label
        Friend WithEvents Label95 As System.Windows.Forms.Label
        Friend WithEvents butt_createvic As System.Windows.Forms.Button
        Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
        Friend WithEvents label_vic As System.Windows.Forms.Label
        Friend WithEvents TextBox102 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox103 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox104 As System.Windows.Forms.TextBox
        Friend WithEvents Label97 As System.Windows.Forms.Label
        Friend WithEvents TextBox106 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox105 As System.Windows.Forms.TextBox
        Friend WithEvents Label98 As System.Windows.Forms.Label
        Friend WithEvents TextBox107 As System.Windows.Forms.TextBox
        Friend WithEvents cmd_sendrat As System.Windows.Forms.TextBox
        Friend WithEvents Label79 As System.Windows.Forms.Label
        Friend WithEvents TextBox108 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox109 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox110 As System.Windows.Forms.TextBox
        Friend WithEvents Label100 As System.Windows.Forms.Label
        Friend WithEvents Label99 As System.Windows.Forms.Label
        Friend WithEvents TextBox112 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox111 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox113 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox114 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox115 As System.Windows.Forms.TextBox
        Friend WithEvents TextBox116 As System.Windows.Forms.TextBox
        Friend WithEvents cmd_inv As System.Windows.Forms.TextBox
        Friend WithEvents TextBox117 As System.Windows.Forms.TextBox
        Friend WithEvents cmd_uinfo As System.Windows.Forms.TextBox
        Friend WithEvents Label101 As System.Windows.Forms.Label
        Friend WithEvents cmd_buy As System.Windows.Forms.TextBox
        Friend WithEvents Label106 As System.Windows.Forms.Label
        Friend WithEvents cmd_weapons As System.Windows.Forms.TextBox
        Friend WithEvents Label105 As System.Windows.Forms.Label
        Friend WithEvents cmd_wbomba As System.Windows.Forms.TextBox
        Friend WithEvents Label104 As System.Windows.Forms.Label
        Friend WithEvents Label103 As System.Windows.Forms.Label
        Friend WithEvents cmd_wreplacer As System.Windows.Forms.TextBox
        Friend WithEvents Label44 As System.Windows.Forms.Label
        Friend WithEvents cmd_wratkiller As System.Windows.Forms.TextBox
        Friend WithEvents Label45 As System.Windows.Forms.Label
        Friend WithEvents cmd_wrenamer As System.Windows.Forms.TextBox
        Friend WithEvents Label46 As System.Windows.Forms.Label
        Friend WithEvents cmd_wkiker As System.Windows.Forms.TextBox
        Friend WithEvents Label102 As System.Windows.Forms.Label
        Friend WithEvents Label43 As System.Windows.Forms.Label
        Friend WithEvents check_show_id As System.Windows.Forms.CheckBox
        Friend WithEvents wbomba_count As System.Windows.Forms.TextBox
        Friend WithEvents wbomba_price As System.Windows.Forms.TextBox
        Friend WithEvents wratkiller_count As System.Windows.Forms.TextBox
        Friend WithEvents wratkiller_price As System.Windows.Forms.TextBox
        Friend WithEvents wrenamer_count As System.Windows.Forms.TextBox
        Friend WithEvents wrenamer_price As System.Windows.Forms.TextBox
        Friend WithEvents wreplacer_count As System.Windows.Forms.TextBox
        Friend WithEvents wreplacer_price As System.Windows.Forms.TextBox
        Friend WithEvents wkiker_count As System.Windows.Forms.TextBox
        Friend WithEvents wkiker_price As System.Windows.Forms.TextBox
        Friend WithEvents Label108 As System.Windows.Forms.Label
        Friend WithEvents Label107 As System.Windows.Forms.Label
        Friend WithEvents butt_buyhelp As System.Windows.Forms.Button
        Friend WithEvents cmd_id_ban As System.Windows.Forms.TextBox
        Friend WithEvents Label75 As System.Windows.Forms.Label
        Friend WithEvents cmd_id_kik As System.Windows.Forms.TextBox
        Friend WithEvents Label109 As System.Windows.Forms.Label
        Friend WithEvents check_nocrlfkill As System.Windows.Forms.CheckBox
        Friend WithEvents check_urls_nofilter As System.Windows.Forms.CheckBox
        Friend WithEvents cmd_privat As System.Windows.Forms.TextBox
        Friend WithEvents Label110 As System.Windows.Forms.Label
        Friend WithEvents butt_buy As Button
        Friend WithEvents butt_help As Button
        Friend WithEvents label_license As Label
        Friend WithEvents butt_license As Button
        Friend WithEvents panel_userinfo As Panel
        Friend WithEvents text_user_uin As TextBox
        Friend WithEvents Label10 As Label
        Friend WithEvents check_pereban As CheckBox
        Friend WithEvents check_priv As CheckBox
        Friend WithEvents Label111 As Label
        Friend WithEvents Label112 As Label
        Friend WithEvents cmd_quest As TextBox
        Friend WithEvents Label113 As Label
        Friend WithEvents cmd_code As TextBox
        Friend WithEvents Label114 As Label
        Friend WithEvents cmd_quests As TextBox
        Friend WithEvents Label118 As Label
        Friend WithEvents Label115 As Label
        Friend WithEvents Label116 As Label
        Friend WithEvents quest_box As GroupBox
        Friend WithEvents rtab4 As RadioButton
        Friend WithEvents cmd_delquest As TextBox
        Friend WithEvents cmd_addquest As TextBox
        Friend WithEvents check_notip As CheckBox
        Friend WithEvents check_vkill As CheckBox
        Friend WithEvents check_quests As CheckBox
        Friend WithEvents quest_add As Button
        Friend WithEvents quest_del As Button
        Friend WithEvents quest_save As Button
        Friend WithEvents quest_next As CheckBox
        Friend WithEvents quest_rating As TextBox
        Friend WithEvents Label120 As Label
        Friend WithEvents quest_code As TextBox
        Friend WithEvents Label121 As Label
        Friend WithEvents Label119 As Label
        Friend WithEvents quest_action As TextBox
        Friend WithEvents Label117 As Label
        Friend WithEvents label_quest As Label
        Friend WithEvents list_codes As ListBox
        Friend WithEvents butt_admins As Button
        Friend WithEvents check_autoload As CheckBox
        Friend WithEvents butt_deluser As Button
        Friend WithEvents butt_savebase As Button
        Friend WithEvents text_user_info As TextBox
        Friend WithEvents Label15 As Label
        Friend WithEvents check_user_ban As CheckBox
        Friend WithEvents UserBanDatePicker As DateTimePicker
        Friend WithEvents text_user_renamed As TextBox
        Friend WithEvents Label14 As Label
        Friend WithEvents text_user_rating As TextBox
        Friend WithEvents Label13 As Label
        Friend WithEvents text_user_city As TextBox
        Friend WithEvents Label12 As Label
        Friend WithEvents text_user_nick As TextBox
        Friend WithEvents Label74 As Label
        Friend WithEvents text_id As TextBox
        Friend WithEvents Label11 As Label
        Friend WithEvents butt_updids As Button
        Friend WithEvents group_alerts As GroupBox
        Friend WithEvents rtab5 As RadioButton
        Friend WithEvents Label123 As Label
        Friend WithEvents Label122 As Label
        Friend WithEvents text_alert_interval As TextBox
        Friend WithEvents check_alerts As CheckBox
        Friend WithEvents text_alert_data As TextBox
        Friend WithEvents butt_alertnow As Button
        Friend WithEvents butt_compact As Button
        Friend WithEvents butt_help_upd As Button
    End Class
End Namespace
