Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports dalvaTec

Public Class StartupTests

    Friend Shared Function RunStartup() As Boolean
        Dim app As New dalvaTec.My.MyApplication()
        Dim args As New StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
        GetType(dalvaTec.My.MyApplication).GetMethod("MyApplication_Startup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, {app, args})
        Return Not args.Cancel
    End Function

    <Fact>
    Public Sub FreshDatabaseShowsTermsThenAgreeingOpensMenuInViewMode()
        TestDatabase.Create()
        Dim shown As Boolean = False
        TestDatabase.WhenShown(Of SystemAgree)(Sub(f)
                                                  shown = True
                                                  f.Button200.PerformClick()
                                              End Sub)
        Assert.True(RunStartup())
        Assert.True(shown)
        Assert.Equal("1", TestDatabase.Sqlite("SELECT AGREE FROM DataUser;"))
        Assert.Equal(1, GlobalInformation.ds.Tables("DataControl").Rows.Count)
        Assert.Equal(1, GlobalInformation.ds.Tables("MasterPreset").Rows.Count)

        Using menu As New Menu
            menu.Show()
            Application.DoEvents()
            Assert.Equal("日次", menu.CategoryButton01.Text)
            Assert.False(menu.CategoryButton01.Enabled)
            Assert.Contains("閲覧モード", menu.LabelSysMess3.Text)
            Assert.False(GlobalInformation.ActivateMode)
        End Using
    End Sub

    <Fact>
    Public Sub SecondStartSkipsTerms()
        TestDatabase.Create()
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1;")
        Dim shown As Boolean = False
        Using timer As Timer = TestDatabase.WhenShown(Of SystemAgree)(Sub(f)
                                                                          shown = True
                                                                          f.Button209.PerformClick()
                                                                      End Sub)
            Assert.True(RunStartup())
            Assert.False(shown)
        End Using
    End Sub

    <Fact>
    Public Sub DecliningTheTermsEndsTheProgram()
        TestDatabase.Create()
        TestDatabase.WhenShown(Of SystemAgree)(Sub(f) f.Button209.PerformClick())
        Assert.False(RunStartup())
        Assert.Equal("0", TestDatabase.Sqlite("SELECT AGREE FROM DataUser;"))
    End Sub

    <Fact>
    Public Sub CategoryClickEndsTheProgramWhenTheUserRecordIsGone()
        TestDatabase.Create()
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00';")
        Assert.True(RunStartup())
        Using menu As New Menu
            menu.Show()
            Application.DoEvents()
            Assert.True(menu.CategoryButton01.Enabled)
            TestDatabase.Sqlite("DELETE FROM DataUser;")
            Dim message As String = Nothing
            TestDatabase.WhenShown(Of MessageFormBox)(Sub(f)
                                                          message = f.MessageText
                                                          f.Close()
                                                      End Sub)
            menu.CategoryButton02.PerformClick()
            Assert.Equal("終了します", message)
            Assert.False(menu.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub MissingUserRecordEndsTheProgram()
        TestDatabase.Create()
        TestDatabase.Sqlite("DELETE FROM DataUser;")
        Assert.False(RunStartup())
    End Sub

End Class
