' Checks that the application can start before showing the login form: the Security plugin must
' load, the config and user folders must exist, and at least one .usf file must be present. The
' module fields hold the login state that FrmLogin fills and later code reads. Any failed check
' throws, and the catch turns it into one message. NLS_LANG is set whichever way the checks end.
Imports dbr_Common
Imports plugin

Module Program
    ' パッケージログインアカウント
    Friend m_LoginUser As String = ""
    ' パッケージログインパスワード
    Friend m_LoginPass As String = ""
    ' コンフィグアクセスパスワード
    Friend m_ConfigPass As String = ""
    ' 管理者フラグ
    Friend m_isAdmin As Boolean = False

    ''' <summary>
    ''' メイン・エントリーポイント
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Main()
        Dim ip As IPlugin = LoadPlugin("Security.dll", Nothing)
        Dim blnRtn As Boolean = False
        Dim strErr As String = ""

        Try
            If ip Is Nothing Then
                ' Each check throws so that the catch block both logs the error and keeps its
                ' message for the final dialog.
                Throw New ApplicationException("プラグインフォルダにアクセスできませんでした。")
            End If

            Dim objIni As DbrIni = New DbrIni()

            m_ConfigDir = objIni.app.configpath
            ' An empty setting gets a conf folder beside the executable. It is saved so later
            ' starts read it back.
            If m_ConfigDir = "" Then
                m_ConfigDir = IO.Path.GetDirectoryName(Application.ExecutablePath) + "\conf\"
                objIni.app.configpath = m_ConfigDir
                objIni.Save()
            End If

            If Not System.IO.Directory.Exists(cConfigFilePath()) Then
                Throw New ApplicationException("コンフィグフォルダ""" + cConfigFilePath() + """が見つかりませんでした。")
            End If

            If Not System.IO.Directory.Exists(cUserFilePath()) Then
                Throw New ApplicationException("ユーザーフォルダ""" + cUserFilePath() + """が見つかりませんでした。")
            End If

            ' This counts only files ending in .usf, so a user folder holding other files still
            ' fails here.
            If System.IO.Directory.GetFiles(cUserFilePath(), "*.usf").Count <= 0 Then
                Throw New ApplicationException("ユーザーファイルが見つかりませんでした。")
            End If

            blnRtn = True
        Catch ex As Exception
            WriteTraceLogE(ex)
            blnRtn = False
            strErr = ex.Message
        End Try

        ' NLS_LANGの設定を強制
        System.Environment.SetEnvironmentVariable("NLS_LANG", "JAPANESE_JAPAN.JA16SJISTILDE")

        If blnRtn = True Then
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            Application.Run(New FrmLogin())
        Else
            ' The failure message from the catch is joined with the reinstall hint, and the login
            ' form never opens.
            ErrMsg(strErr + vbCrLf + "起動できません。再セットアップが必要かもしれません。")
        End If


    End Sub
End Module
