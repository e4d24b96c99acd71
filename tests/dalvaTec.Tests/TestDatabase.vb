Imports dalvaTec

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test's own store database, made from the program's schema script at the path the
''' program opens (its directory\dalvaTec.sdf), and the form helpers the tests share.
''' </summary>
Public Module TestDatabase

    Public ReadOnly Property AppDirectory As String
        Get
            Return dalvaTec.My.MyProject.Application.Info.DirectoryPath
        End Get
    End Property

    '　新しいデータベースを作り、共有 DataSet を空にする
    Public Sub Create()
        Dim path As String = IO.Path.Combine(AppDirectory, "dalvaTec.sdf")
        If IO.File.Exists(path) Then IO.File.Delete(path)
        Sqlite(IO.File.ReadAllText(IO.Path.Combine(AppDirectory, "dalvaTec.sql")))
        '　テストの実行では設定ファイルが読まれないので、外部への宛先はここでこの機械へ向ける
        dalvaTec.My.MySettings.Default("dalvaTec_com_dalvatec_www_WebService") = "http://127.0.0.1:18731/WebServiceRW/WebService.asmx"
        dalvaTec.My.MySettings.Default("LineApiAddress") = "http://127.0.0.1:18735"
        dalvaTec.My.MySettings.Default("SmtpHost") = "127.0.0.1"
        dalvaTec.My.MySettings.Default("SmtpPort") = 18725
        GlobalInformation.ds = New DataSet
        GlobalInformation.ActivateMode = True
        GlobalInformation.InterfaceAccessMode = 0
    End Sub

    Public Function Sqlite(ByVal sql As String, Optional ByVal folder As String = Nothing) As String
        Dim info As New ProcessStartInfo("sqlite3", """" & IO.Path.Combine(If(folder, AppDirectory), "dalvaTec.sdf") & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            p.StandardInput.Write(sql)
            p.StandardInput.Close()
            Dim result As String = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
            Return result
        End Using
    End Function

    '　起動時と同じく DataUser・DataControl・MasterPreset を読む
    Public Sub LoadGlobals()
        Dim db As New InterfaceMulti
        db.DataBaseLocalRead("SELECT * FROM DataUser", GlobalInformation.ds, "DataUser")
        db.DataBaseRead("SELECT * FROM DataControl WHERE DATA_MODE = 0", GlobalInformation.ds, "DataControl")
        db.DataBaseRead("SELECT * FROM MasterPreset", GlobalInformation.ds, "MasterPreset")
    End Sub

    '　モーダル画面が開いたら action を実行する（ShowDialog の間も動くタイマー）
    Public Function WhenShown(Of T As Form)(ByVal action As Action(Of T)) As Timer
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If TypeOf f Is T AndAlso f.Visible Then
                        timer.Stop()
                        timer.Dispose()
                        action(DirectCast(f, T))
                        Return
                    End If
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

End Module
