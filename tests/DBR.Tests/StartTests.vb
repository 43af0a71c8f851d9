Imports dbr_Common

''' <summary>
''' The start (Program.Main): the config folder from dbr.ini, its checks and the login window.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MissingConfFolderShowsItsErrorAndEnds()
        Using conf As New SampleConf(), d As New Dialogs(Sub(f) f.Close())
            Dim ini As New DbrIni
            ' A config path to a folder that does not exist makes Main show exactly one message
            ' naming the config folder and saying it cannot start; the closer keeps any other form
            ' from blocking.
            ini.app.configpath = conf.Dir & "missing"
            ini.Save()

            DBR.Program.Main()

            Dim msg As String = d.Messages.Single()
            Assert.Contains("コンフィグフォルダ", msg)
            Assert.Contains("起動できません", msg)
        End Using
    End Sub

    <Fact>
    Public Sub EmptyConfigPathDefaultsToConfBesideExeAndShowsLoginUntilCancel()
        Using conf As New SampleConf()
            ' With an empty dbr.ini, Main shows the login window, which is cancelled; afterwards
            ' dbr.ini holds the conf folder beside the executable as the config path.
            File.WriteAllText(SampleConf.IniFile, "")
            Dim shown As Form = Nothing
            Using d As New Dialogs(Sub(f)
                                       shown = f
                                       DirectCast(f, DBR.FrmLogin).btnCancel.PerformClick()
                                   End Sub)
                DBR.Program.Main()
                    Assert.Empty(d.Messages)
            End Using

            Assert.IsType(Of DBR.FrmLogin)(shown)
            Assert.True(shown.IsDisposed)
            Assert.Equal(CommonModules.cIniFilePath() & "conf\", New DbrIni().app.configpath)
        End Using
    End Sub
End Class
