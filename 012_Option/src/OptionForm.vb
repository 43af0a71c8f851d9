' Lets the user edit the application's colour, data-view font and configuration-folder settings,
' kept in an INI file through the Win32 profile-string functions. On load, each section/key pair
' in m_colitems fills a colour label and wires its button, the font labels are filled, and the
' config path is read. The colour and font dialogs change only the labels. On OK, Button2_Click
' writes the labels back to the same INI keys and then checks the config folder before storing it.
Imports dbr_Common

Public Class OptionForm

    Private m_iniFileName As String
    ''' <summary>
    ''' Each pair is an INI section and key. It also names the controls by convention:
    ''' "lbl_section_key" shows the colour and "btn_section_key" opens the picker for it. Load,
    ''' colour click and save all rely on this naming.
    ''' </summary>
    Private m_colitems As String()() = {
                                        New String() {"form", "backgroundcolor"},
                                        New String() {"doc", "backgroundcolor"},
                                        New String() {"doc", "fontcolor"},
                                        New String() {"toolbar", "backgroundcolor"},
                                        New String() {"toolbar", "fontcolor"},
                                        New String() {"statusbar", "backgroundcolor"},
                                        New String() {"statusbar", "fontcolor"}
                                       }

    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" _
    Alias "WritePrivateProfileString" _
   (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpAppName As String, _
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, _
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, _
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) _
   As Integer
    Declare Auto Function GetPrivateProfileString Lib "KERNEL32.DLL" _
        Alias "GetPrivateProfileString" _
    (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpAppName As String, _
     <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, _
     <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDefault As String, _
     ByVal lpReturnedString As System.Text.StringBuilder, _
     ByVal nSize As Integer, _
     <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) _
    As Integer

    Private Sub ColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The button name maps to its label by swapping the "btn" prefix. For example,
        ' "btn_doc_fontcolor" becomes "_doc_fontcolor" after Substring(3), so the label is
        ' "lbl_doc_fontcolor".
        Dim senderName As String = sender.name

        Dim label As Label

        With ColorDialog1

            '色のセット
            Dim labelname As String = "lbl" + senderName.Substring(3)

            label = groupbox1.Controls(labelname)
            .Color = label.BackColor

            'ダイアログ表示
            .ShowDialog()

            ' The label's BackColor is the only place the chosen colour is kept until
            ' Button2_Click saves it.
            label.BackColor = .Color
        End With

    End Sub

    Private Function GetColorFromIni(ByVal Section As String, ByVal Key As String) As System.Drawing.Color

        Dim szBuf As System.Text.StringBuilder
        szBuf = New System.Text.StringBuilder(1024)

        ' A missing key yields the default "0", which FromOle turns into black. A non-numeric
        ' value makes CInt throw. Values longer than the 1024-character buffer are cut off.
        GetPrivateProfileString(Section, Key, "0", szBuf, szBuf.Capacity, m_iniFileName)

        Dim c As System.Drawing.Color = _
        System.Drawing.ColorTranslator.FromOle(CInt(szBuf.ToString()))

        Return c

    End Function

    Private Function GetStringFromIni(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String

        Dim szBuf As System.Text.StringBuilder
        szBuf = New System.Text.StringBuilder(1024)

        ' The buffer holds DefaultValue when the key or section is absent.
        GetPrivateProfileString(Section, Key, DefaultValue, szBuf, szBuf.Capacity, m_iniFileName)

        Return szBuf.ToString()

    End Function

    Private Sub OptionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Icon = CommonModules.ApplicationIcon()

        '初期値の設定

        ' The dbr.ini beside the executable, the file DbrIni reads (DBR.ini is another file where
        ' names are case-sensitive).
        m_iniFileName = CommonModules.cIniFileName()

        ' The array has eight slots and m_colitems has seven pairs. Slots 0 to 6 receive the
        ' loaded colours, so the dialog's custom-colour palette shows the current settings. Slot 7
        ' keeps the white it was given here.
        Dim ic(7) As Integer

        Dim a As Long = 0

        For a = 0 To ic.Length - 1
            ic(a) = System.Drawing.ColorTranslator.ToWin32(Color.White)
        Next a

        a = 0

        For Each itm As String() In m_colitems
            Dim sectionKey As String
            sectionKey = itm(0) & "_" & itm(1)

            ' This line throws if a pair in m_colitems has no matching label or button in
            ' groupbox1.
            groupbox1.Controls("lbl_" & sectionKey).BackColor = _
            GetColorFromIni(itm(0), itm(1))

            AddHandler groupbox1.Controls("btn_" & sectionKey).Click, AddressOf Me.ColorButton_Click

            ic(a) = _
            System.Drawing.ColorTranslator.ToWin32(groupbox1.Controls("lbl_" & sectionKey).BackColor)

            a = a + 1
        Next

        ' CustomColors is assigned a whole array here because changing it element by element would
        ' not update the dialog.
        ColorDialog1.CustomColors = ic


        lbl_FontName.Text = GetStringFromIni("dataview", "font")
        lbl_FontStyle.Text = GetStringFromIni("dataview", "fontstyle")
        ' INI section names are case-insensitive, so "DataView" reads the same section as
        ' "dataview". A missing size is DbrIni's default, 12.
        lbl_FontSize.Text = CInt(GetStringFromIni("DataView", "fontsize", "12"))

        FontPropReposition()

        TextBox1.Text = GetStringFromIni("app", "configpath")
        If TextBox1.Text = "" Then
            ' When no folder is configured, the executable's folder is used, with a trailing
            ' backslash so file names can be appended directly.
            TextBox1.Text = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\"
        Else
            TextBox1.Text = TextBox1.Text
        End If

        If isEditionAdvance() Or _
        isEditionBasic() Then
        Else
            ' The configuration-folder group can only be edited in the Advance and Basic editions.
            GroupBox3.Enabled = False
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        With FontDialog1

            ' Nothing is FontStyle.Regular (zero), so the flags below start from no style.
            Dim style As FontStyle = Nothing

            If lbl_FontStyle.Text.IndexOf("太字") >= 0 Then
                style = style Or FontStyle.Bold
            End If

            If lbl_FontStyle.Text.IndexOf("斜体") >= 0 Then
                style = style Or FontStyle.Italic
            End If

            Dim font As New Font(lbl_FontName.Text, CInt(lbl_FontSize.Text), style)
            .Font = font

            .ShowDialog()

            font = .Font

            lbl_FontName.Text = font.Name
            ' The size is rounded to whole points with banker's rounding. For example, 10.5pt is
            ' stored as "10".
            lbl_FontSize.Text = (System.Math.Round(font.SizeInPoints)).ToString
            lbl_FontStyle.Text = ""

            If (font.Style And FontStyle.Bold) <> 0 Then
                lbl_FontStyle.Text &= "・太字"
            End If
            If (font.Style And FontStyle.Italic) <> 0 Then
                lbl_FontStyle.Text &= "・斜体"
            End If
            If lbl_FontStyle.Text = "" Then
                lbl_FontStyle.Text = "標準"
            Else
                ' Each style is appended with a leading separator. Bold plus italic gives
                ' "・太字・斜体", and Substring(1) removes the first separator.
                lbl_FontStyle.Text = lbl_FontStyle.Text.Substring(1)
            End If

            FontPropReposition()
        End With
    End Sub

    Private Sub FontPropReposition()

        ' The labels' widths change with their text, so they are laid out again left to right with
        ' 5-pixel gaps after every text change.
        lbl_FontSize.Left = lbl_FontName.Right + 5
        lbl_FontStyle.Left = lbl_FontSize.Right + 5

    End Sub

    Private Function WriteToIni(ByVal section As String , ByVal key As String , ByVal Value As String) As Integer
        ' Callers ignore the returned Win32 result, so a failed write goes unnoticed.
        Return (WritePrivateProfileString(section , key , Value , m_iniFileName))
    End Function

    Private Sub WriteToIniColor(ByVal section As String , ByVal key As String)
        Dim lblName As String = "lbl_" & section & "_" & key
        Dim value As String = (System.Drawing.ColorTranslator.ToWin32(Me.GroupBox1.Controls(lblName).BackColor)).ToString
        WriteToIni(section , key , value)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Colours and font are written before the folder is checked. They stay saved even when a
        ' rejected folder keeps the form open.
        For Each s As String() In m_colitems
            WriteToIniColor(s(0), s(1))
        Next

        WriteToIni("dataview", "font", lbl_FontName.Text())
        WriteToIni("dataview", "fontsize", lbl_FontSize.Text())
        WriteToIni("dataview", "fontstyle", lbl_FontStyle.Text())

        ' The trailing backslash keeps the comparison with m_ConfigDir, and the appended file
        ' names, consistent.
        If Strings.Right(TextBox1.Text(), 1) <> "\" Then
            TextBox1.AppendText("\")
        End If

        If TextBox1.Text = CommonModules.m_ConfigDir Then
            DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

        ' If the folder fails the check, DialogResult is not set and the form stays open.
        If isConfigPathOK(TextBox1.Text) Then
            'システムフォルダの変更
            CommonModules.InfMsg("システムフォルダが変更されました。新しい設定はアプリケーションの再起動後に有効になります。")
            WriteToIni("app", "configpath", TextBox1.Text)
            DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        With OpenFileDialog1
            .CheckPathExists = True
            .RestoreDirectory = True
            ' The picker starts on dbr.cnf in the current folder. Only the chosen file's
            ' directory, with a backslash, is kept.
            .FileName = TextBox1.Text() & "dbr.cnf"
            .Filter = "設定ファイル|dbr.cnf"
            .FilterIndex = 0
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox1.Text = System.IO.Path.GetDirectoryName(.FileName) & "\"
            End If
        End With
    End Sub

    Private Function isConfigPathOK(ByVal p As String) As Boolean

        ' The function-name variable is used as a "something is missing" flag. It becomes True if
        ' dbr.cnf is absent, if usr has no .usf files, or if the check throws (for example, when
        ' usr does not exist). A folder passes only when both files are found.
        isConfigPathOK = False

        Try
            'dbr.cnfとusr内にusfが存在するかチェック
            If Not System.IO.File.Exists(p & "dbr.cnf") Then
                isConfigPathOK = True
            End If

            If Linq.Enumerable.Count(IO.Directory.GetFiles(p & "usr", "*.usf")) = 0 Then
                isConfigPathOK = True
            End If
        Catch ex As Exception
            isConfigPathOK = True
        End Try

        If isConfigPathOK Then
            ErrMsg("このフォルダには必要なファイルがありません。")
            Return False
        End If

        Return True

    End Function

End Class
