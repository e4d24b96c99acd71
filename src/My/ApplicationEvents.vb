Namespace My

    Partial Friend Class MyApplication

        '　起動時：データベース更新、利用者・利用規約、営業管理とプリセットの読込み
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim upgrade As New SqlServerCeUpdate()
            Dim clsInterfaceMulti As New InterfaceMulti

            ' DataUser is read first because SectionWhere builds every later condition from its
            ' row 0. With no row, e.Cancel stops startup and the application closes.
            If clsInterfaceMulti.DataBaseLocalRead("SELECT * FROM DataUser", ds, "DataUser", -1, False, 0) < 1 Then
                e.Cancel = True
                Return
            End If

            Dim agree As Object = ds.Tables("DataUser").Rows(0).Item("AGREE")
            ' A DBNull AGREE counts as not agreed. Any result from the agreement form other than
            ' OK cancels startup.
            If IsDBNull(agree) OrElse Not CBool(agree) Then
                Using agreeForm As New SystemAgree
                    If agreeForm.ShowDialog() <> DialogResult.OK Then
                        e.Cancel = True
                        Return
                    End If
                End Using
            End If

            Dim strWhere As String = SectionWhere()

            '　過去日モードの行があればそれを、なければ当日の行を読む
            Dim iReturn As Integer = clsInterfaceMulti.DataBaseRead("SELECT * FROM DataControl" & strWhere & " AND DATA_MODE = " & BUSINESS.PASTDAY, ds, "DataControl", -1, False, 0)
            ' A result of 0 means no past-day row exists, so the today row is read instead.
            If iReturn = 0 Then
                iReturn = clsInterfaceMulti.DataBaseRead("SELECT * FROM DataControl" & strWhere & " AND DATA_MODE = " & BUSINESS.TODAY, ds, "DataControl", -1, False, 0)
            End If
            ' OrElse skips the MasterPreset read when DataControl failed, and either table without
            ' a row cancels startup.
            If iReturn < 1 OrElse clsInterfaceMulti.DataBaseRead("SELECT * FROM MasterPreset" & strWhere, ds, "MasterPreset", -1, False, 0) < 1 Then
                e.Cancel = True
            End If
        End Sub

    End Class
End Namespace
