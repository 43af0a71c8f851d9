Imports dbr_Common

''' <summary>
''' The options (オプション buttons, plug-in "Option"): colours, the DataView font and the config folder,
''' kept in dbr.ini.
''' </summary>
Public Class OptionTests

    ''' <summary>
    ''' Colours are compared through ToArgb, because Color equality also compares names and
    ''' known-colour state, and a colour read back from a control or the ini may differ in those.
    ''' </summary>
    Private Shared ReadOnly Green As Color = Color.FromArgb(0, 128, 64)
    Private Shared ReadOnly Red As Color = Color.FromArgb(200, 0, 0)

    ''' <summary>
    ''' Walks the tree depth first and lists each control before its descendants, so controls nested
    ''' inside panels of a dialog are found too.
    ''' </summary>
    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' Clicks a button of the options that opens a dialog of Mono's, lets choose set the dialog while
    ''' it is shown and presses the dialog's button whose text is ok.
    ''' </summary>
    Private Shared Sub Choose(ByVal button As Button, ByVal choose As Action(Of Form), Optional ByVal ok As String = "OK")
        ' The handler runs while the dialog opened by the click is shown. The & is stripped
        ' because it only marks a mnemonic, so "&OK" matches "OK". First throws if no button has
        ' that text.
        Using d As New Dialogs(Sub(f)
                                   choose(f)
                                   AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = ok).PerformClick()
                               End Sub)
            button.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the options with the main window's button and hands the form to work; returns the
    ''' messages shown meanwhile.
    ''' </summary>
    Private Shared Function WithOptions(ByVal main As DBR.frmDBR, ByVal work As Action(Of [Option].OptionForm)) As List(Of String)
        ' The inner Dialogs is active only while the options form is open, so it collects just the
        ' messages shown during work. The list stays Nothing if the options form never appears.
        Dim messages As List(Of String) = Nothing
        Using d As New Dialogs(Sub(f)
                                   Using inner As New Dialogs()
                                       messages = inner.Messages
                                       work(DirectCast(f, [Option].OptionForm))
                                   End Using
                               End Sub)
            main.Btn_Option_Read.PerformClick()
        End Using
        Return messages
    End Function

    ''' <summary>
    ''' dbr.ini as the program leaves it after its start: the config folder (the test's, closed by
    ''' a \ as the program writes it) and a colour. Returns the folder.
    ''' </summary>
    Private Shared Function StartIni(ByVal conf As SampleConf) As String
        ' Trailing slashes are removed and a backslash is appended, so "/tmp/x/" becomes
        ' "/tmp/x\". The config-folder test expects this same form after browsing.
        CommonModules.m_ConfigDir = conf.Dir.TrimEnd("/"c) & "\"
        Dim ini As New DbrIni
        ini.app.configpath = CommonModules.m_ConfigDir
        ' The document colours are set here so the test can check that a colour the user did not
        ' touch keeps its saved value after OK.
        ini.doc = New DbrIni.iniDoc With {.backgroundcolor = Color.FromArgb(40, 50, 60), .fontcolor = Color.FromArgb(1, 2, 3)}
        ini.Save()
        Return CommonModules.m_ConfigDir
    End Function

    ''' <summary>
    ''' Opens the sample table 社員 from Home's first folder, as Enter on its list item does.
    ''' </summary>
    Private Shared Function OpenDataView(ByVal main As DBR.frmDBR) As DataView.frmDataView
        ' Selects the first child of the first tree root, picks the visible list and sends Enter
        ' to it. It then waits until a DataView child window exists and is visible.
        Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
        home.TreeView1.SelectedNode = home.TreeView1.Nodes(0).Nodes(0)
        Dim list As ListView = home.SplitContainer1.Panel2.Controls.OfType(Of ListView).Single(Function(l) l.Visible)
        list.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "社員").Selected = True
        Ui.Raise(list, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim view As DataView.frmDataView = Nothing
        Assert.True(Ui.WaitFor(Function()
                                   view = main.MdiChildren.OfType(Of DataView.frmDataView).FirstOrDefault()
                                   Return view IsNot Nothing AndAlso view.Visible
                               End Function))
        Return view
    End Function

    <Fact>
    Public Sub OkSavesTheChosenColoursAndFontAndTheWindowsTakeThem()
        Using conf As New SampleConf()
            Dim dir As String = StartIni(conf)
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                Dim view As DataView.frmDataView = OpenDataView(main)
                Dim shown As String() = Nothing, docColour As Color
                ' The current values are read before any choice is made. Button2 then confirms the
                ' form; the cancel test presses Button3 instead.
                Dim messages = WithOptions(main, Sub(o)
                                                     shown = {o.lbl_FontName.Text, o.lbl_FontSize.Text, o.lbl_FontStyle.Text, o.TextBox1.Text}
                                                     docColour = o.lbl_doc_backgroundcolor.BackColor
                                                     Choose(o.btn_form_backgroundcolor, Sub(f) o.ColorDialog1.Color = Green)
                                                     Choose(o.btn_statusbar_fontcolor, Sub(f) o.ColorDialog1.Color = Red)
                                                     Choose(o.Button1, Sub(f) o.FontDialog1.Font = New Font("IPAGothic", 10, FontStyle.Bold Or FontStyle.Italic))
                                                     o.Button2.PerformClick()
                                                 End Sub)
                Assert.Empty(messages)
                ' These are the defaults the form shows, together with the folder written by
                ' StartIni.
                Assert.Equal({"ＭＳ Ｐゴシック", "12", "標準", dir}, shown)
                Assert.Equal(Color.FromArgb(40, 50, 60).ToArgb(), docColour.ToArgb())

                ' A new DbrIni reads dbr.ini again, so these values are what OK actually wrote.
                Dim ini As New DbrIni
                Assert.Equal({Green.ToArgb(), Red.ToArgb(), Color.FromArgb(40, 50, 60).ToArgb()},
                             {ini.form.backgroundcolor.ToArgb(), ini.statusbar.fontcolor.ToArgb(), ini.doc.backgroundcolor.ToArgb()})
                Assert.Equal({"IPAGothic", "10", (FontStyle.Bold Or FontStyle.Italic).ToString(), dir},
                             {ini.dataview.fontname, ini.dataview.fontsize.ToString(), ini.dataview.fontstyle.ToString(), ini.app.configpath})

                ' The new settings are applied at once to windows that are already open, including
                ' the grid of the DataView opened before the options.
                Assert.Equal(Green.ToArgb(), main.BackColor.ToArgb())
                Assert.Equal(Red.ToArgb(), main.StatusStrip1.ForeColor.ToArgb())
                Dim home As Home.frmHome = main.MdiChildren.OfType(Of Home.frmHome).Single()
                Assert.Equal(Green.ToArgb(), home.ToolStripContainer1.TopToolStripPanel.BackColor.ToArgb())
                Assert.Equal({"IPAGothic", "10", (FontStyle.Bold Or FontStyle.Italic).ToString()},
                             {view.C1FlexGrid1.Font.Name, view.C1FlexGrid1.Font.Size.ToString(), view.C1FlexGrid1.Font.Style.ToString()})
            Finally
                ' Closing in Finally keeps a failed assertion from leaving the main window open
                ' for the next test.
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CancelWritesNothing()
        Using conf As New SampleConf()
            StartIni(conf)
            Dim main As DBR.frmDBR = Ui.LogIn()
            Try
                ' The ini text is taken before the options open, so any write by Cancel, even one
                ' with the same values, would show up as a difference.
                Dim before As String = File.ReadAllText(SampleConf.IniFile)
                Dim colour As Color = main.BackColor
                WithOptions(main, Sub(o)
                                      Choose(o.btn_form_backgroundcolor, Sub(f) o.ColorDialog1.Color = Green)
                                      Choose(o.Button1, Sub(f) o.FontDialog1.Font = New Font("IPAGothic", 10, FontStyle.Bold))
                                      o.Button3.PerformClick()
                                  End Sub)
                Assert.Equal(before, File.ReadAllText(SampleConf.IniFile))
                Assert.Equal(colour.ToArgb(), main.BackColor.ToArgb())
            Finally
                Ui.Close(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OpensBeforeAnyOptionWasSaved()
        ' StartIni is not called here, and the form is expected to show the default size 12.
        Using conf As New SampleConf(), o As New [Option].OptionForm()
            o.Show()
            Assert.Equal("12", o.lbl_FontSize.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The config folder can be changed in the Basic and Advance editions only: the sample's Free
    ''' edition disables its group, which the test opens as those editions leave it.
    ''' </summary>
    <Fact>
    Public Sub ConfigFolderWithoutItsFilesIsRefusedAndOneWithThemIsSaved()
        ' A unique temporary tree is used. The folder itself starts empty, while other holds
        ' dbr.cnf and usr/admin.usf, the files the folder check accepts.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "dbr-option-" & Guid.NewGuid().ToString("N"))
        Dim other As String = folder & "/other"
        Directory.CreateDirectory(other & "/usr")
        File.WriteAllText(other & "/dbr.cnf", "")
        File.WriteAllText(other & "/usr/admin.usf", "")
        Using conf As New SampleConf(), o As New [Option].OptionForm(), d As New Dialogs()
            Dim dir As String = StartIni(conf)
            Try
                o.Show()
                Assert.False(o.GroupBox3.Enabled)
                o.GroupBox3.Enabled = True

                ' The first OK has neither file and the second has only dbr.cnf. Both are refused
                ' with a message, the form stays open and the ini keeps the old folder.
                o.TextBox1.Text = folder
                o.Button2.PerformClick()
                File.WriteAllText(folder & "/dbr.cnf", "")
                o.Button2.PerformClick()
                Assert.Equal(DialogResult.None, o.DialogResult)
                Assert.Equal(dir, New DbrIni().app.configpath)

                ' 参照... chooses the other folder's dbr.cnf in the file dialog.
                Choose(o.Button4, Sub(f) AllControls(f).OfType(Of ComboBox).Single(Function(c) c.Text = "dbr.cnf").Text = other & "/dbr.cnf", "Open")
                Assert.Equal(other & "\", o.TextBox1.Text)
                o.Button2.PerformClick()
                ' Two refusals, one for each earlier OK, followed by the notice that the folder
                ' changed.
                Assert.Equal({"このフォルダには必要なファイルがありません。", "このフォルダには必要なファイルがありません。",
                              "システムフォルダが変更されました。新しい設定はアプリケーションの再起動後に有効になります。"}, d.Messages)
                Assert.Equal(DialogResult.OK, o.DialogResult)
                Assert.Equal(other & "\", New DbrIni().app.configpath)
            Finally
                ' Deleting recursively in Finally removes the temporary tree even when an
                ' assertion fails.
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

End Class
