' Writes one table's detail and header data for the current business day back through the database
' layer. subDataUpdate builds a SELECT from the first DataUser row's corp, sectype and section
' codes, the first DataControl row's business day and the given table number. It runs that SELECT
' for DataDetails and then for DataHeader, each time calling InterfaceMulti.DataBaseUpdate in mode
' 3, then in mode 1, and then GlobalInformation.ServerUp in mode 4. A failed DataBaseUpdate call
' stops the method.
Partial Public Class TableIndicator
    Inherits System.Windows.Forms.Form

    'インジケーター種類ごとの処理
    Private Enum INDICATOR_MODE
        OPERATION       '操作
        SETTING         '設定
    End Enum

    '領域パターンごとの処理
    Private Enum LABEL_REGION_MODE
        ''' <summary>
        ''' Numbering starts at 1, so 0 is not a member of this enum.
        ''' </summary>
        SQUARE = 1      '正方形の単一要素
        RECTANGLE = 2   '長方形の単一要素
        CIRCLE = 3      '円の単一要素
        ELLIPSE = 4     '楕円の単一要素
        RHOMBUS = 5     '菱形の単一要素
    End Enum

    Private Structure TYP_INDICATOR_LABEL
        Dim intControl As Integer
        Dim objControl As Label
    End Structure

    Private Sub subDataUpdate(ByVal TABLE_NO As Integer, ByRef dsExtension As DataSet)

        Dim CommandSQL As String

        Dim ClsCustom As New InterfaceMulti

        Try

            CommandSQL = "SELECT *"
            CommandSQL = CommandSQL & " FROM DataDetails"
            ' Each code goes into the SQL text unquoted, as it stands; DataUser and DataControl
            ' must each hold at least one row, or Rows(0) throws into the Catch below.
            CommandSQL = CommandSQL & " WHERE CORP_CODE = " & dsExtension.Tables("DataUser").Rows(0)("CORP_CODE")
            CommandSQL = CommandSQL & " AND SECTYPE_CODE = " & dsExtension.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            CommandSQL = CommandSQL & " AND SECTION_CODE = " & dsExtension.Tables("DataUser").Rows(0)("SECTION_CODE")
            CommandSQL = CommandSQL & " AND BUSINESS_DAY = " & dsExtension.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            CommandSQL = CommandSQL & " AND TABLE_NO = " & TABLE_NO

            ' A False result from either call exits at once, so a failure on DataDetails leaves
            ' DataHeader untouched.
            If ClsCustom.DataBaseUpdate(CommandSQL, dsExtension, "DataDetails", 3) = False Then 'データの更新
                Exit Sub
            End If

            If ClsCustom.DataBaseUpdate(CommandSQL, dsExtension, "DataDetails", 1) = False Then 'データの更新
                Exit Sub
            End If

            ' The ServerUp result is not checked, so the header step runs whatever it returns.
            Call GlobalInformation.ServerUp(CommandSQL, dsExtension, "DataDetails", 4)

            CommandSQL = "SELECT *"
            CommandSQL = CommandSQL & " FROM DataHeader"
            CommandSQL = CommandSQL & " WHERE CORP_CODE = " & dsExtension.Tables("DataUser").Rows(0)("CORP_CODE")
            CommandSQL = CommandSQL & " AND SECTYPE_CODE = " & dsExtension.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            CommandSQL = CommandSQL & " AND SECTION_CODE = " & dsExtension.Tables("DataUser").Rows(0)("SECTION_CODE")
            CommandSQL = CommandSQL & " AND BUSINESS_DAY = " & dsExtension.Tables("DataControl").Rows(0)("BUSINESS_DAY")
            CommandSQL = CommandSQL & " AND TABLE_NO = " & TABLE_NO

            If ClsCustom.DataBaseUpdate(CommandSQL, dsExtension, "DataHeader", 3) = False Then 'データの更新
                Exit Sub
            End If

            If ClsCustom.DataBaseUpdate(CommandSQL, dsExtension, "DataHeader", 1) = False Then 'データの更新
                Exit Sub
            End If

            Call GlobalInformation.ServerUp(CommandSQL, dsExtension, "DataHeader", 4)


        Catch ex As Exception
            ' Errors are only shown in a modal box, and the caller gets no signal that the update
            ' stopped.
            With New MessageFormBox
                .MessageText = ex.Message
                .MessageMode = 0
                .ShowDialog()
                .Close()
                .Dispose()
            End With
        End Try

    End Sub

End Class
