' Applies the chosen interface language to the main form, and handles the Help menu actions and
' the plain-text report of services and drivers. Languages picks a language name and sets
' Res.LinkResourceFile to it. It then fills menus, tabs, list columns, labels, buttons, tooltips
' and the Lang object's service mode, state, type and monitoring strings. Many captions are copied
' from controls set earlier in the same method, so the order of assignments matters.
' SaveServiceLog builds its report through CreateDoc, which reuses captions set by Languages, so
' Languages must have run before a report is saved.
Imports System.Text
Imports braroTo

Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region "Методы - Языки"
    ''' <summary>
    ''' Loads one language into the whole form. A Nothing, empty or whitespace-only argument is
    ''' replaced by a name taken from the current culture. The method also refreshes the lists when
    ''' AllowRefresh is set and registers both file extensions, so each call repeats that work too.
    ''' </summary>
    Private Sub Languages(ByVal Language As String)
        'Загрузка языка
        If Language Is Nothing OrElse Trim(Language).Length = 0 Then Language = System.Text.RegularExpressions.Regex.Match(System.Windows.Forms.Application.CurrentCulture.EnglishName, "^\w+").Value
        ' An unknown name, whether passed in or derived above, falls back to "English", so the
        ' assignment below never gets a name that IsExistLanguageName rejected.
        If Not Res.IsExistLanguageName(Language) Then Language = "English"
        ' Every GetString call in this method runs after this assignment.
        Res.LinkResourceFile = Language

        With ListView1.Columns
            ' In each group, only the first lookup passes a second argument such as Lang_G; the
            ' calls after it pass only a key. Keep new lookups of the same group below that first
            ' call.
            .Item(0).Text = Res.GetString("13", Lang_G)
            .Item(1).Text = Res.GetString("16")
            .Item(2).Text = Res.GetString("17")
            .Item(3).Text = Res.GetString("89")
            .Item(4).Text = Res.GetString("52")
        End With


        'Языки основного окна
        With Me.MenuStrip1.Items
            ' Top-level menu captions are set by position, so reordering MenuStrip1's items
            ' changes which caption each one gets.
            .Item(0).Text = Res.GetString("1")
            .Item(1).Text = Res.GetString("2")
            .Item(2).Text = Res.GetString("3")
            .Item(3).Text = Res.GetString("192")
            .Item(4).Text = Res.GetString("4")
        End With
        Me.TabPage2.Text = Res.GetString("60")
        Me.TabPage3.Text = Res.GetString("97")
        Me.TabPage4.Text = Res.GetString("98")
        Me.TabPage5.Text = Res.GetString("99")
        Me.TabPage6.Text = Res.GetString("183")
        Me.TabPage7.Text = Res.GetString("103")
        Me.TabPage8.Text = Res.GetString("106")

        Me.ToolStripMenuItem4.Text = Res.GetString("5")
        Me.ToolStripMenuItem5.Text = Res.GetString("6")
        Me.ToolStripMenuItem6.Text = Res.GetString("7")
        Me.ToolStripMenuItem7.Text = Res.GetString("8")
        Me.ToolStripMenuItem8.Text = Res.GetString("9")
        Me.ToolStripMenuItem9.Text = Res.GetString("10")
        Me.ToolStripMenuItem10.Text = Res.GetString("11")
        Me.ToolStripMenuItem11.Text = Res.GetString("12")
        Me.ToolStripMenuItem68.Text = Res.GetString("190")

        Me.ToolStripMenuItem15.Text = Res.GetString("66")
        Me.ToolStripMenuItem13.Text = Res.GetString("87")
        Me.ToolStripMenuItem14.Text = Res.GetString("88")
        Me.ToolStripMenuItem17.Text = Res.GetString("90")
        Me.ToolStripMenuItem18.Text = Res.GetString("91")
        Me.ToolStripMenuItem19.Text = Res.GetString("92")
        Me.ToolStripMenuItem16.Text = Res.GetString("112")
        Me.ToolStripMenuItem20.Text = Res.GetString("113")
        Me.ToolStripMenuItem21.Text = Res.GetString("114")
        Me.ToolStripMenuItem22.Text = Res.GetString("86")

        ' These three items copy tab captions assigned just above, so they must stay after the
        ' TabPage assignments.
        Me.ToolStripMenuItem23.Text = Me.TabPage3.Text
        Me.ToolStripMenuItem24.Text = Me.TabPage5.Text
        Me.ToolStripMenuItem25.Text = Me.TabPage8.Text

        Me.ToolStripMenuItem26.Text = Res.GetString("123")
        Me.ToolStripMenuItem27.Text = Res.GetString("124")
        Me.ToolStripMenuItem28.Text = Res.GetString("125")
        Me.ToolStripMenuItem29.Text = Res.GetString("126")
        Me.ToolStripMenuItem30.Text = Res.GetString("127")
        Me.ToolStripMenuItem31.Text = Res.GetString("128")
        Me.ToolStripMenuItem32.Text = Res.GetString("129")
        Me.ToolStripMenuItem33.Text = Res.GetString("130")
        Me.ToolStripMenuItem34.Text = Res.GetString("131")

        Me.ToolStripMenuItem38.Text = Res.GetString("137")
        Me.ToolStripMenuItem39.Text = Res.GetString("267")
        Me.ToolStripMenuItem40.Text = Res.GetString("276")
        ' Item 41 takes whatever text ToolStripMenuItem3 holds at this point; this method does not
        ' set item 3 itself.
        Me.ToolStripMenuItem41.Text = Me.ToolStripMenuItem3.Text
        Me.ToolStripMenuItem137.Text = Res.GetString("273")
        ' Copies item 137, which is set on the line above.
        Me.ToolStripMenuItem138.Text = Me.ToolStripMenuItem137.Text

        ' Items 46, 47 and 45 repeat the captions of items 21, 22 and 15 set earlier in this
        ' method.
        Me.ToolStripMenuItem46.Text = Me.ToolStripMenuItem21.Text
        Me.ToolStripMenuItem47.Text = Me.ToolStripMenuItem22.Text
        Me.ToolStripMenuItem45.Text = Me.ToolStripMenuItem15.Text

        Me.ToolStripMenuItem42.Text = Res.GetString("147")
        Me.ToolStripMenuItem35.Text = Res.GetString("148")
        Me.ToolStripMenuItem36.Text = Res.GetString("149")
        Me.ToolStripMenuItem37.Text = Res.GetString("150")
        Me.ToolStripMenuItem48.Text = Res.GetString("151")

        Me.ToolStripMenuItem60.Text = Res.GetString("177")
        Me.ToolStripMenuItem61.Text = Res.GetString("178")

        Me.ToolStripMenuItem62.Text = Res.GetString("181")


        Me.ToolStripMenuItem63.Text = Res.GetString("184")
        Me.ToolStripMenuItem64.Text = Res.GetString("187")
        Me.ToolStripMenuItem65.Text = Res.GetString("188")
        Me.ToolStripMenuItem67.Text = Res.GetString("189")
        Me.ToolStripMenuItem70.Text = Res.GetString("193")
        Me.ToolStripMenuItem72.Text = Res.GetString("195")

        Me.ToolStripMenuItem89.Text = Res.GetString("216")

        ' Item 73 takes the current text of item 74, which this method does not assign.
        Me.ToolStripMenuItem73.Text = Me.ToolStripMenuItem74.Text
        Me.ToolStripMenuItem75.Text = Res.GetString("202")
        Me.ToolStripMenuItem76.Text = Res.GetString("203")

        Me.ToolStripMenuItem87.Text = Res.GetString("212")
        Me.ToolStripMenuItem88.Text = Res.GetString("213")
        ' Key 183 is also used for TabPage6 above, so this item and that tab show the same text.
        Me.ToolStripMenuItem90.Text = Res.GetString("183")


        Me.ToolStripMenuItem91.Text = Res.GetString("227")
        Me.ToolStripMenuItem92.Text = Res.GetString("228")
        Me.ToolStripMenuItem103.Text = Res.GetString("229")

        Me.ToolStripMenuItem114.Text = Res.GetString("230")
        Me.ToolStripMenuItem115.Text = Res.GetString("231")

        Me.ToolStripMenuItem71.Text = Res.GetString("247")

        Me.ToolStripMenuItem118.Text = Res.GetString("248")
        Me.ToolStripMenuItem120.Text = Res.GetString("250")
        Me.ToolStripMenuItem121.Text = Res.GetString("251")

        Me.ToolStripMenuItem122.Text = Res.GetString("257")
        Me.ToolStripMenuItem123.Text = Res.GetString("256")
        Me.ToolStripMenuItem124.Text = Res.GetString("258")
        Me.ToolStripMenuItem125.Text = Res.GetString("260")
        Me.ToolStripMenuItem126.Text = Me.TabPage4.Text
        Me.ToolStripMenuItem127.Text = Res.GetString("261")
        Me.ToolStripMenuItem128.Text = Res.GetString("262")
        Me.ToolStripMenuItem129.Text = Res.GetString("263")
        Me.ToolStripMenuItem130.Text = Res.GetString("266")
        Me.ToolStripMenuItem131.Text = Res.GetString("117")
        Me.ToolStripMenuItem132.Text = Res.GetString("268")
        Me.ToolStripMenuItem133.Text = Res.GetString("203")
        Me.ToolStripMenuItem139.Text = Res.GetString("274")

        Me.ToolStripMenuItem158.Text = Res.GetString("296")
        Me.ToolStripMenuItem159.Text = Res.GetString("300")
        Me.ToolStripMenuItem160.Text = Res.GetString("302")
        Me.ToolStripMenuItem161.Text = Res.GetString("304")
        Me.ToolStripMenuItem162.Text = Res.GetString("305")
        Me.ToolStripMenuItem163.Text = Res.GetString("309")
        Me.ToolStripMenuItem164.Text = Res.GetString("310")
        Me.ToolStripMenuItem165.Text = Res.GetString("315")

        ' Item 140 mirrors item 40, which was set from key 276.
        Me.ToolStripMenuItem140.Text = Me.ToolStripMenuItem40.Text
        ' This group starts with Lang_L instead of Lang_G; item 157 then copies item 156.
        Me.ToolStripMenuItem156.Text = Res.GetString("7", Lang_L)
        Me.ToolStripMenuItem157.Text = Me.ToolStripMenuItem156.Text
        ' Lang_G is passed again before keys 278 to 293, so those later one-argument calls follow
        ' this one rather than the Lang_L call above it.
        Me.ToolStripMenuItem43.Text = Res.GetString("277", Lang_G)
        Me.ToolStripMenuItem44.Text = Res.GetString("278")
        Me.ToolStripMenuItem141.Text = Res.GetString("279")
        Me.ToolStripMenuItem142.Text = Res.GetString("280")
        Me.ToolStripMenuItem143.Text = Res.GetString("281")
        Me.ToolStripMenuItem144.Text = Res.GetString("282")
        Me.ToolStripMenuItem145.Text = Res.GetString("283")
        Me.ToolStripMenuItem146.Text = Res.GetString("284")
        Me.ToolStripMenuItem147.Text = Res.GetString("286")
        Me.ToolStripMenuItem148.Text = Res.GetString("287")
        Me.ToolStripMenuItem149.Text = Res.GetString("288")
        Me.ToolStripMenuItem150.Text = Res.GetString("289")
        Me.ToolStripMenuItem151.Text = Res.GetString("290")
        Me.ToolStripMenuItem152.Text = Res.GetString("291")
        Me.ToolStripMenuItem153.Text = Res.GetString("292")
        Me.ToolStripMenuItem154.Text = Res.GetString("293")

        ' Val starts with a space, so the number-and-string concatenations below give captions
        ' such as "3" plus a space plus the key-232 text. VB converts the integer to a string for
        ' the & operator.
        Dim Val As String = " " & Res.GetString("232")
        Me.ToolStripMenuItem104.Text = 3 & Val
        Me.ToolStripMenuItem105.Text = 5 & Val
        Me.ToolStripMenuItem106.Text = 10 & Val
        Me.ToolStripMenuItem107.Text = 15 & Val
        Me.ToolStripMenuItem108.Text = 20 & Val
        Me.ToolStripMenuItem109.Text = 25 & Val
        Me.ToolStripMenuItem110.Text = 30 & Val
        Me.ToolStripMenuItem111.Text = 40 & Val
        Me.ToolStripMenuItem112.Text = 50 & Val
        Me.ToolStripMenuItem113.Text = 60 & Val

        ' The hour, minute and second suffixes each start with a space. For example, 5 & Minutes
        ' gives "5 " followed by the key-153 text.
        Dim Hours As String = " " & Res.GetString("152")
        Dim Minutes As String = " " & Res.GetString("153")
        Dim Seconds As String = " " & Res.GetString("154")
        Me.ToolStripMenuItem49.Text = 1 & Hours
        Me.ToolStripMenuItem50.Text = 3 & Hours
        Me.ToolStripMenuItem51.Text = 5 & Hours
        Me.ToolStripMenuItem52.Text = 10 & Hours
        Me.ToolStripMenuItem53.Text = 15 & Hours
        Me.ToolStripMenuItem54.Text = 30 & Hours
        Me.ToolStripMenuItem55.Text = 1 & Minutes
        Me.ToolStripMenuItem56.Text = 2 & Minutes
        Me.ToolStripMenuItem57.Text = 3 & Minutes
        Me.ToolStripMenuItem58.Text = 5 & Minutes
        Me.ToolStripMenuItem59.Text = Res.GetString("170")
        Me.ToolStripMenuItem66.Text = Res.GetString("186")
        ' Items 77 to 86 form a second interval list built from the same suffix strings as items
        ' 49 to 58.
        Me.ToolStripMenuItem77.Text = 15 & Hours
        Me.ToolStripMenuItem78.Text = 30 & Hours
        Me.ToolStripMenuItem79.Text = 1 & Minutes
        Me.ToolStripMenuItem80.Text = 2 & Minutes
        Me.ToolStripMenuItem81.Text = 3 & Minutes
        Me.ToolStripMenuItem82.Text = 5 & Minutes
        Me.ToolStripMenuItem83.Text = 10 & Minutes
        Me.ToolStripMenuItem84.Text = 15 & Minutes
        Me.ToolStripMenuItem85.Text = 20 & Minutes
        Me.ToolStripMenuItem86.Text = 30 & Minutes

        Me.ToolStripMenuItem93.Text = 1 & Minutes
        Me.ToolStripMenuItem94.Text = 5 & Minutes
        Me.ToolStripMenuItem95.Text = 30 & Minutes

        Me.ToolStripMenuItem96.Text = 1 & Seconds
        Me.ToolStripMenuItem97.Text = 2 & Seconds
        Me.ToolStripMenuItem98.Text = 3 & Seconds
        Me.ToolStripMenuItem99.Text = 6 & Seconds
        Me.ToolStripMenuItem100.Text = 8 & Seconds
        Me.ToolStripMenuItem101.Text = 12 & Seconds
        Me.ToolStripMenuItem102.Text = 24 & Seconds

        Me.ToolStripMenuItem134.Text = 30 & Hours
        Me.ToolStripMenuItem135.Text = 1 & Minutes
        Me.ToolStripMenuItem136.Text = 2 & Minutes
        Me.ToolStripMenuItem155.Text = 5 & Minutes

        ' Lang_TT is passed on the first lookup of this pair only.
        Me.ToolStripMenuItem116.Text = Res.GetString("42", Lang_TT)
        Me.ToolStripMenuItem117.Text = Res.GetString("43")

        'Языки соответствий службы
        With Lang
            ' These Lang fields are filled in from the same language, so service states and types
            ' shown elsewhere in the form match the menu language. Monitoring_Start and
            ' Monitoring_Status reuse keys 17 and 16, the same texts as ListView1 columns 2 and 1.
            .Boot = Res.GetString("27", Lang_G)
            .System = Res.GetString("28")
            .Automatic = Res.GetString("18")
            .Manual = Res.GetString("19")
            .Disabled = Res.GetString("20")
            .Running = Res.GetString("21")
            .Paused = Res.GetString("22")
            .Stopped = Res.GetString("23")
            .No = Res.GetString("24")
            .KernelDriver = Res.GetString("45")
            .FileSystemDriver = Res.GetString("46")
            .Adapter = Res.GetString("47")
            .RecognizerDriver = Res.GetString("48")
            .Win32OwnProcess = Res.GetString("49")
            .Win32ShareProcess = Res.GetString("50")
            .InteractiveProcess = Res.GetString("51")
            .Monitoring_AddingDate = Res.GetString("204")
            .Monitoring_DeletingDate = Res.GetString("205")
            .Monitoring_StartingCount = Res.GetString("206")
            .Monitoring_StopingCount = Res.GetString("207")
            .Monitoring_ChangingStartCount = Res.GetString("208")
            .Monitoring_LastDate = Res.GetString("209")
            .Monitoring_Start = Res.GetString("17")
            .Monitoring_Status = Res.GetString("16")
            .Deny = Res.GetString("224")
        End With

        'LogService
        Me.GroupBox1.Text = Res.GetString("210")

        'Register extension
        Me.GroupBox3.Text = Res.GetString("233")

        'Языки для подробностей
        Me.Label2.Text = Me.ListView1.Columns(0).Text & CStr(":")
        ' Most detail labels get a trailing colon. Label2 reuses the first ListView1 column
        ' caption, so it must follow the column assignments.
        Me.Label3.Text = Res.GetString("25") & CStr(":")
        Me.Label4.Text = Res.GetString("15") & CStr(":")
        ' Label5 copies column 2's caption without adding a colon.
        Me.Label5.Text = Me.ListView1.Columns(2).Text
        Me.Label13.Text = Res.GetString("37") & CStr(":")
        ' These three labels call key 95 with an extra argument: for Label10 and Label11 it is
        ' another lookup, for Label12 a literal colon. Label12 therefore gets no appended colon.
        Me.Label10.Text = Res.GetString("95", Res.GetString("104"), Lang_G) & CStr(":")
        Me.Label11.Text = Res.GetString("95", Res.GetString("105"), Lang_G) & CStr(":")
        Me.Label12.Text = Res.GetString("95", ":", Lang_G)


        Me.Label7.Text = Res.GetString("59")
        ' Places Label8 8 pixels below Label7's bottom edge. This runs after Label7's new text is
        ' set, so it uses Label7's height at that point.
        Me.Label8.Top = Me.Label7.Top + Me.Label7.Height + 8

        Me.Button1.Text = Res.GetString("29")
        Me.Button2.Text = Res.GetString("30")
        Me.Button3.Text = Res.GetString("31")
        Me.Button4.Text = Res.GetString("32")

        Me.ToolStripButton1.ToolTipText = Res.GetString("34", Lang_TT)
        Me.ToolStripButton2.ToolTipText = Res.GetString("24")
        Me.ToolStripButton4.ToolTipText = Res.GetString("5")
        Me.ToolStripButton5.ToolTipText = Res.GetString("6")
        Me.ToolStripButton6.ToolTipText = Res.GetString("53")
        Me.ToolStripButton7.ToolTipText = Res.GetString("10")
        Me.ToolStripButton8.ToolTipText = Res.GetString("11")
        Me.ToolStripButton9.ToolTipText = Res.GetString("12")
        Me.ToolStripButton10.ToolTipText = Res.GetString("13")
        Me.ToolStripButton11.ToolTipText = Res.GetString("14")
        Me.ToolStripButton12.ToolTipText = Res.GetString("15")
        Me.ToolStripButton13.ToolTipText = Res.GetString("16")
        Me.ToolStripButton14.ToolTipText = Res.GetString("17")
        Me.ToolStripButton15.ToolTipText = Res.GetString("23")
        Me.ToolStripButton16.ToolTipText = Res.GetString("1")
        Me.ToolStripButton17.ToolTipText = Res.GetString("2")
        ' Key 3 is passed TabPage3's caption as an extra argument, so this tooltip follows that
        ' tab's text.
        Me.ToolStripButton18.ToolTipText = Res.GetString("3", Me.TabPage3.Text, Lang_TT)
        Me.ToolStripButton19.ToolTipText = Res.GetString("170", Lang_G)
        Me.ToolStripButton20.ToolTipText = Res.GetString("4", Lang_TT)
        Me.ToolStripButton21.ToolTipText = Res.GetString("35")
        Me.ToolStripButton22.ToolTipText = Res.GetString("36")
        Me.ToolStripButton23.ToolTipText = Res.GetString("37")
        Me.ToolStripButton24.ToolTipText = Res.GetString("38")
        Me.ToolStripButton25.ToolTipText = Res.GetString("44")
        Me.ToolStripButton26.ToolTipText = Res.GetString("40")
        Me.ToolStripButton27.ToolTipText = Res.GetString("41")
        Me.ToolStripButton28.ToolTipText = Res.GetString("42")
        Me.ToolStripButton29.ToolTipText = Res.GetString("43")
        ' Key 56 receives both Archive_Directory and IP_Directory along with Lang_TT.
        Me.ToolStripButton30.ToolTipText = Res.GetString("56", Archive_Directory, IP_Directory, Lang_TT)

        ' The first five ListView2 columns copy ListView1's headers, and columns 5 and 6 get their
        ' own lookups. ListView3 and ListView4 then copy from ListView2, so ListView2 must be
        ' filled in before them.
        With ListView2.Columns
            .Item(0).Text = ListView1.Columns(0).Text
            .Item(1).Text = ListView1.Columns(1).Text
            .Item(2).Text = ListView1.Columns(2).Text
            .Item(3).Text = ListView1.Columns(3).Text
            .Item(4).Text = ListView1.Columns(4).Text
            .Item(5).Text = Res.GetString("15", Lang_G)
            .Item(6).Text = Res.GetString("25", Lang_G)
        End With

        With ListView3.Columns
            .Item(0).Text = ListView1.Columns(0).Text
            .Item(1).Text = ListView1.Columns(1).Text
            .Item(2).Text = ListView1.Columns(2).Text
            .Item(3).Text = ListView1.Columns(3).Text
            .Item(4).Text = ListView1.Columns(4).Text
            .Item(5).Text = ListView2.Columns(5).Text
            .Item(6).Text = ListView2.Columns(6).Text
        End With

        'Языки в деактивированных объектах
        With ListView4.Columns
            .Item(0).Text = ListView1.Columns(0).Text
            .Item(1).Text = ListView1.Columns(1).Text
            .Item(2).Text = ListView1.Columns(2).Text
            .Item(3).Text = ListView1.Columns(3).Text
            .Item(4).Text = ListView1.Columns(4).Text
            .Item(5).Text = ListView2.Columns(5).Text
            .Item(6).Text = ListView2.Columns(6).Text
        End With

        ' Only columns 1 and 2 of ListView5 are renamed, from ListView1's columns 0 and 3. Column
        ' 0 keeps its existing text.
        With ListView5.Columns
            .Item(1).Text = ListView1.Columns(0).Text
            .Item(2).Text = ListView1.Columns(3).Text
        End With

        'Languages for ListView6
        With ListView6.Columns
            ' ListView6 has its own headers. Key 15 in column 3 is also used for Label4 and
            ' ListView2's column 5.
            .Item(0).Text = Res.GetString("225", Lang_G)
            .Item(1).Text = Res.GetString("222")
            .Item(2).Text = Res.GetString("223")
            .Item(3).Text = Res.GetString("15")
        End With

        'LoadContextMenuInSpecTextBox
        InitCMInSpecTextBox(Me.TextBox1)
        ' Each SpecTextBox gets the same six localized context-menu captions through
        ' InitCMInSpecTextBox.
        InitCMInSpecTextBox(Me.TextBox2)
        InitCMInSpecTextBox(Me.TextBox3)
        InitCMInSpecTextBox(Me.TextBox4)
        InitCMInSpecTextBox(Me.TextBox5)
        InitCMInSpecTextBox(Me.TextBox6)
        InitCMInSpecTextBox(Me.TextBox7)
        InitCMInSpecTextBox(Me.TextBox8)
        InitCMInSpecTextBox(Me.TextBox9)

        'Add context menu
        Me.TextBox5.MenuItems.Add("-")
        ' The separator and Edit entry are appended after InitCM has built the standard menu. Each
        ' Edit entry is wired to its own text box's handler.
        Me.TextBox5.MenuItems.Add(Res.GetString("226", Lang_G), My.Resources.Resources.Edit.ToBitmap, AddressOf TextBox5_Edit)
        Me.TextBox6.MenuItems.Add("-")
        Me.TextBox6.MenuItems.Add(Res.GetString("226"), My.Resources.Resources.Edit.ToBitmap, AddressOf TextBox6_Edit)
        Me.TextBox7.MenuItems.Add("-")
        Me.TextBox7.MenuItems.Add(Res.GetString("226"), My.Resources.Resources.Edit.ToBitmap, AddressOf TextBox7_Edit)
        ' Index 9 counts the entries built by InitCM plus the separator and Edit item added above.
        ' Adding or removing entries before it changes which entry is disabled.
        Me.TextBox5.MenuItems(9).Enabled = False

        ' In a single-line If, statements joined by a colon all belong to the If. Both AllRefresh
        ' and Monitoring_UpdateLog run only when AllowRefresh is True.
        If AllowRefresh Then AllRefresh() : Monitoring_UpdateLog()

        'Регистрация расширений
        'Registration of extension
        HelperClasses.Helper.RegisterExtension(SUIP_FileExtension, "mmvsoftware.ServiceUtility.ImagePointfile", Application.StartupPath & "\Win32Icons.dll", 1, Application.ExecutablePath, "-ip", Res.GetString("36", PName, Lang_G))
        ' The two extensions are registered with icon indices 1 and 2 from Win32Icons.dll in the
        ' startup folder. Both open the executable with the "-ip" argument. Their descriptions
        ' come from keys 36 and 264 with PName, so they are rewritten in the current language on
        ' every call.
        HelperClasses.Helper.RegisterExtension(SUDIP_FileExtension, "mmvsoftware.ServiceUtility.DefaultImagePointfile", Application.StartupPath & "\Win32Icons.dll", 2, Application.ExecutablePath, "-ip", Res.GetString("264", PName, Lang_G))
    End Sub

    ''' <summary>
    ''' Passes six captions to the SpecTextBox's InitCM. Only the first lookup carries Lang_G; the
    ''' other five pass only a key.
    ''' </summary>
    Friend Sub InitCMInSpecTextBox(ByRef refTextBox As braroTo.Windows.Forms.SpecTextBox)
        With refTextBox
            .InitCM(Res.GetString("84", Lang_G), Res.GetString("218"), Res.GetString("217"), Res.GetString("220"), Res.GetString("221"), Res.GetString("219"))
        End With
    End Sub
#End Region

#Region "Меню"
    ''' <summary>
    ''' Menu handlers that forward straight to the helper methods below.
    ''' </summary>
    Private Sub ToolStripMenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
        SendMail()
    End Sub

    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        OpenSite()
    End Sub

    Private Sub ToolStripMenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem21.Click
        OpenServiceHelp()
    End Sub

    Private Sub ToolStripMenuItem137_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem137.Click
        OpenHelp()
    End Sub

    ''' <summary>
    ''' The subject is the key-185 text followed by the product version. Any exception from
    ''' Process.Start is swallowed, so nothing happens if no mail handler is present.
    ''' </summary>
    Friend Sub SendMail()
        Try
            Diagnostics.Process.Start("mailto:support@utility.example?subject=" & Res.GetString("185", Lang_G) & " ServiceUtility v" & Application.ProductVersion)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the site through the shell's default handler. Any failure is silently ignored.
    ''' </summary>
    Friend Sub OpenSite()
        Try
            Diagnostics.Process.Start("http://downloads.example")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A help file that cannot be opened (Process.Start throws Win32Exception) is named in
    ''' message 146. Any other exception from Process.Start reaches the caller.
    ''' </summary>
    Private Sub OpenServiceHelp()
        ' The file name includes the selected language name; for "English" it is
        ' Language\Services_English.chm under the startup folder.
        Dim ServiceHelp As String = Application.StartupPath & "\Language\Services_" & Res.SelectedNameLanguage & ".chm"
        Try
            Diagnostics.Process.Start(ServiceHelp)
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox(Res.GetString("146", ServiceHelp, Lang_G), MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' This works the same way as OpenServiceHelp, but for Language\Help_&lt;language&gt;.chm.
    ''' </summary>
    Private Sub OpenHelp()
        ' For "English" the path is Language\Help_English.chm under the startup folder.
        Dim Help As String = Application.StartupPath & "\Language\Help_" & Res.SelectedNameLanguage & ".chm"
        Try
            Diagnostics.Process.Start(Help)
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox(Res.GetString("146", Help, Lang_G), MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' UCase makes the check case-insensitive, so any casing of "russian" selects the Russian
    ''' credit texts. Other languages get the English ones. Both branches build the same dialog and
    ''' differ only in those literal strings.
    ''' </summary>
    Friend Sub ShowAbout()
        If UCase(Res.SelectedNameLanguage) = "RUSSIAN" Then
            ' Space(MaxDemoDays) indents each credited name by MaxDemoDays spaces. The dialog is
            ' opened with Show, so it is not modal.
            Dim About As New braroTo.Dialogs.About(Res.GetString("1", Lang_A), _
                                              Res.GetString("2"), Res.GetString("3"), _
                                              Res.GetString("6"), Res.GetString("5"), _
                                              "Иванов Иван Иванович", _
                                              Application.ProductVersion, BuildDate, _
                                              "Главный бета-тестер:" & vbNewLine & Space(MaxDemoDays) & "Петров Пётр Петрович" & vbNewLine & vbNewLine & _
                                              "Дизайнер Splash screen и About окон:" & vbNewLine & Space(MaxDemoDays) & "Сидоров Сергей Сергеевич" & vbNewLine & vbNewLine & vbNewLine & _
                                              Res.GetString("4"), MyMail, MySite)
            About.Show()
        Else
            Dim About As New braroTo.Dialogs.About(Res.GetString("1", Lang_A), _
                                              Res.GetString("2"), Res.GetString("3"), _
                                              Res.GetString("6"), Res.GetString("5"), _
                                              "Ivanov Ivan Ivanovich", _
                                              Application.ProductVersion, BuildDate, _
                                              "The main beta-tester:" & vbNewLine & Space(MaxDemoDays) & "Petrov Petr Petrovich" & vbNewLine & vbNewLine & _
                                              "Designer Splash screen and About windows:" & vbNewLine & Space(MaxDemoDays) & "Sidorov Sergey Sergeevich" & vbNewLine & vbNewLine & vbNewLine & _
                                              Res.GetString("4"), MyMail, MySite)
            About.Show()
        End If
    End Sub

    ''' <summary>
    ''' Opens the About dialog.
    ''' </summary>
    Private Sub ToolStripMenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem22.Click
        ShowAbout()
    End Sub

    ''' <summary>
    ''' Menu items 13, 14 and 17 save services only, drivers only, or both.
    ''' </summary>
    Private Sub ToolStripMenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click
        SaveServiceLog(True, False)
    End Sub

    Private Sub ToolStripMenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        SaveServiceLog(False, True)
    End Sub

    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click
        SaveServiceLog(True, True)
    End Sub

    ''' <summary>
    ''' Builds the whole report in memory and writes it only if the user confirms a file. Cancelling
    ''' discards the text. The license popup is shown first with False.
    ''' </summary>
    Private Sub SaveServiceLog(ByVal AddService As Boolean, ByVal AddDrivers As Boolean)
        ShowLicensePopupDialog(False)
        ' The banner is written at both the start and the end of the report.
        Dim ReportDoc As String = "************************************************************************" & vbNewLine & _
                                        "*           The report is created by programm ServiceUtility           *" & vbNewLine & _
                                        "*          Copyright© 2006 Ivanov Ivan Ivanovich (sydario software)        *" & vbNewLine & _
                                        "************************************************************************"
        Dim tempDoc As String
        tempDoc = ReportDoc & vbNewLine & vbNewLine
        ' Now.ToString uses the current culture's date format.
        tempDoc &= "Date: " & Now.ToString & vbNewLine & vbNewLine & vbNewLine & vbNewLine

        'Service
        If AddService Then

            'Other services
            tempDoc &= Space(20) & "[" & "Begin of list OtherService" & "]" & vbNewLine & vbNewLine
            ' Each section opens with a 60-dash rule. CreateDoc then appends one block per
            ' service, each ending with another rule.
            tempDoc &= StrDup(60, CChar("-")) & vbNewLine
            ' OtherService is written before SystemService, and drivers come last when AddDrivers
            ' is set.
            CreateDoc(OtherService, tempDoc)
            tempDoc &= vbNewLine & Space(20) & "[" & "End of list OtherService" & "]" & vbNewLine & vbNewLine & vbNewLine

            'SystemService
            tempDoc &= Space(20) & "[" & "Begin of list SystemService" & "]" & vbNewLine & vbNewLine
            tempDoc &= StrDup(60, CChar("-")) & vbNewLine
            CreateDoc(SystemService, tempDoc)
            tempDoc &= vbNewLine & Space(20) & "[" & "End of list SystemService" & "]" & vbNewLine & vbNewLine & vbNewLine

        End If

        'Drivers
        If AddDrivers Then
            ' With only AddDrivers set, the report holds just this Device section between the
            ' banners.
            tempDoc &= Space(20) & "[" & "Begin of list Device" & "]" & vbNewLine & vbNewLine
            tempDoc &= StrDup(60, CChar("-")) & vbNewLine
            CreateDoc(Device, tempDoc)
            tempDoc &= vbNewLine & Space(20) & "[" & "End of list Device" & "]" & vbNewLine & vbNewLine & vbNewLine
        End If

        'Конец
        tempDoc &= ReportDoc

        ' OverwritePrompt asks before replacing an existing file. The dialog starts in the
        ' application's startup folder.
        Dim SaveFileDialog As New SaveFileDialog
        With SaveFileDialog
            .AddExtension = True
            .DefaultExt = CStr(".txt")
            .Filter = "Text File (*.txt)|*.txt"
            .FilterIndex = 0
            .OverwritePrompt = True
            .InitialDirectory = Application.StartupPath
        End With

        If SaveFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Using disposes the writer even if Write throws. StreamWriter uses its default
            ' encoding here.
            Using sw As New System.IO.StreamWriter(SaveFileDialog.FileName)
                sw.Write(tempDoc)
                sw.Flush()
                sw.Close()
            End Using
        End If

    End Sub


    ''' <summary>
    ''' Appends to tempDoc in place through ByRef. Headings come from Label2, Label3 and ListView1's
    ''' column captions, so Languages must have set them first. An empty list appends nothing.
    ''' </summary>
    Private Sub CreateDoc(ByVal List As List(Of ServiceClass), ByRef tempDoc As String)
        ' Pattern replaces a status for which GetStatusModeString returns an empty string.
        Dim Pattern As String = Res.GetString("168", Lang_G)
        ' Key 14 is looked up twice with different inner texts: one heading for process services,
        ' one for drivers.
        Dim Win32OwnProcessStr As String = Res.GetString("14", Res.GetString("55"), Lang_G)
        Dim DriverStr As String = Res.GetString("14", Res.GetString("56"), Lang_G)

        For Each Service As Main.ServiceClass In List
            With Service
                ' An empty status string is replaced by Pattern, so the Status line is never left
                ' blank.
                Dim TempStatus As String = GetStatusModeString(.Status)
                If TempStatus = "" Then TempStatus = Pattern
                ' Only Type values exactly equal to Win32OwnProcess, Win32ShareProcess or
                ' InteractiveProcess get the process heading. Every other value, including
                ' KernelDriver or a combination of flags, gets DriverStr. Label2 already ends with
                ' a colon, so only a space is added after it.
                tempDoc &= Convert.ToString(IIf((.Type = System.ServiceProcess.ServiceType.Win32OwnProcess) Or (.Type = System.ServiceProcess.ServiceType.Win32ShareProcess) Or (.Type = System.ServiceProcess.ServiceType.InteractiveProcess), Win32OwnProcessStr, DriverStr)) & _
                                        ": " & .Name & vbNewLine & _
                                        Label2.Text & " " & .DisplayName & vbNewLine & _
                                        Label3.Text & " " & .ImagePath & vbNewLine & _
                                        ListView1.Columns(1).Text & ": " & TempStatus & vbNewLine & _
                                        ListView1.Columns(2).Text & ": " & GetStartModeString(.Start) & vbNewLine & _
                                        StrDup(60, CChar("-")) & vbNewLine
            End With
        Next
    End Sub
#End Region
End Class
