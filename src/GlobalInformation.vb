Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text
Imports dalvaTec.com.dalvatec.www

''' <summary>
''' Process-wide state and helpers shared by every screen: the DataSet holding DataUser,
''' DataControl and MasterPreset, the routing switch for InterfaceMulti, the head-office mirrors
''' of local writes, and the enums whose names the screens use.
''' </summary>
Public Module GlobalInformation

    ''' <summary>
    ''' Screens and helpers in this module read DataUser, DataControl and MasterPreset from Rows(0)
    ''' of this one shared DataSet, so a missing table or an empty table makes those reads throw.
    ''' </summary>
    Public ds As DataSet = New DataSet

    '　0:ローカル／店舗ホスト（DataUser.HOST_IP）　1:本部 Web サービス
    Public InterfaceAccessMode As Integer = 0

    '　評価期間終了後は Menu_Load が False にする（閲覧モード）
    Public ActivateMode As Boolean = True

    ''' <summary>
    ''' Grid and control font defaults are plain fields rather than constants, so a screen can
    ''' change them at run time for every form created after it.
    ''' </summary>
    Public GridDefaultFont As String = "Meiryo UI"
    Public GridDefaultFontSize As Single = 12
    Public ControlDefaultFont As String = "Meiryo UI"
    Public ControlDefaultFontSize As Single = 12

    '　製品版購入ページへ渡す値の暗号キー（販売元サイトと共有する秘密）
    Public Const PASS_CODE As String = "YOUR_PASS_CODE"

    '　支払方法（名称はそのまま表示・保存に使う）
    Public Enum PAYMENT
        現金 = 1
        カード = 2
        売掛 = 3
        ポイント = 4
        未収 = 5
        その他 = 6
    End Enum

    '　DataControl.DATA_MODE
    Public Enum BUSINESS
        TODAY = 0
        ''' <summary>
        ''' BUSINESS_OPEN_CLOSE adds （過去日） to the title when DataControl.DATA_MODE equals this
        ''' value.
        ''' </summary>
        PASTDAY = 1
    End Enum

    '　DataControl.PROCMODE
    Public Enum CONTROL_PROCMODE
        ''' <summary>
        ''' BUSINESS_OPEN_CLOSE shows 閉店 when PROCMODE is 0 and 開店中 for any other value.
        ''' </summary>
        FREE = 0
    End Enum

    '　DataUser.ACTION_MODE
    Public Enum USER_ACTION_MODE
        開発 = 10
    End Enum

    '　DataBaseUpdate の ACTION_MODE
    Public Enum CmdType
        ''' <summary>
        ''' ServerUp passes these numbers to MsSqlUpdate; its ActionMode 4 becomes Delete (3)
        ''' followed by Insert (1).
        ''' </summary>
        Insert = 1
        Update = 2
        Delete = 3
    End Enum

    '　MessageFormBox.MessageMode
    Public Enum MESSAGE_LEVEL
        OK_ONLY = 1
    End Enum

    Public Enum MessageMode
        ユーザーエラー = 1
    End Enum

    Public Enum OPERATION_MODE
        None = 1
    End Enum

    '　TableInfoEntry.intMode
    Public Enum ENTRY_MODE
        Add = 0
    End Enum

    '　DataIndicator.CONTROL_FLG
    Public Enum KIND_FLG
        Table = 0
    End Enum

    ''' <summary>
    ''' Stands in for WinINet's function of the same name, which this platform lacks: True when
    ''' a network interface other than loopback is up.
    ''' </summary>
    Public Function InternetGetConnectedState(ByRef lpdwFlags As Integer, ByVal dwReserved As Integer) As Boolean
        ' The flags are always set to 0, so callers get no connection-type bits back.
        lpdwFlags = 0
        Try
            Return NetworkInterface.GetIsNetworkAvailable()
        Catch ex As Exception
            ' Any failure counts as offline, so ServerCall then skips the head-office call.
            Return False
        End Try
    End Function

    Public Function fncDataSetCheck(ByVal ds As DataSet, ByVal TableName As String) As Boolean
        ' A Nothing DataSet gives False instead of throwing.
        If ds Is Nothing Then Return False
        Return ds.Tables.Contains(TableName)
    End Function

    ''' <summary>
    ''' Escapes text for a LIKE pattern in a DataColumn expression. *, %, [ and ] are wrapped in
    ''' brackets so they match literally. A single quote is doubled because the pattern sits inside
    ''' single quotes. "50%" becomes "50[%]" and "a'b" becomes "a''b"; Nothing gives "".
    ''' </summary>
    Public Function fncEscapeLikeText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In value
            Select Case c
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    ' Other characters, including letters and digits, are copied unchanged.
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

    '　条件に合う行の写しを新しい表で返す（該当なしは Nothing）
    Public Function DataSearchFirst(ByVal dt As DataTable, ByVal Filter As String, Optional ByVal Sort As String = Nothing) As DataTable
        ' A Nothing table gives Nothing, the same as finding no rows.
        If dt Is Nothing Then Return Nothing
        Dim rows() As DataRow = dt.Select(Filter, Sort)
        If rows.Length = 0 Then Return Nothing
        ' All matching rows are returned, in Sort order, as a new table, so changing the result
        ' leaves dt unchanged.
        Return rows.CopyToDataTable()
    End Function

    '　DataSearchFirst の結果をさらに絞り込む（該当なしは dt = Nothing で False）
    Public Function DataSearch(ByRef dt As DataTable, ByVal Filter As String, Optional ByVal Sort As String = Nothing) As Boolean
        ' dt is passed ByRef and replaced, so on no match the caller's variable becomes Nothing.
        dt = DataSearchFirst(dt, Filter, Sort)
        Return dt IsNot Nothing
    End Function

    Public Function BUSINESS_TODAY(ByVal ds As DataSet) As Integer
        ' BUSINESS_DAY is a yyyyMMdd integer. A missing DataControl table or an empty one throws
        ' here.
        Return CInt(ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY"))
    End Function

    '　画面の表題に営業日と営業状態を付ける
    Public Function BUSINESS_OPEN_CLOSE(ByVal Title As String) As String
        Try
            Dim row As DataRow = ds.Tables("DataControl").Rows(0)
            Dim state As String = If(CInt(row.Item("PROCMODE")) = 0, "閉店", "開店中")
            If CInt(row.Item("DATA_MODE")) = BUSINESS.PASTDAY Then state &= "（過去日）"
            ' The yyyyMMdd integer is formatted with slashes after its fourth and sixth digits, so
            ' eight digits print as yyyy/MM/dd.
            Return Title & "　営業日 " & Format(CInt(row.Item("BUSINESS_DAY")), "0000/00/00") & "　" & state
        Catch ex As Exception
            ' A missing table, an empty table or a value that is not a number returns the title
            ' with nothing added.
            Return Title
        End Try
    End Function

    '　Mode 2:秒以下を切り捨てる
    Public Sub DateTimeRound(ByVal Mode As Integer, ByRef Value As Date)
        ' Any Mode other than 2 leaves Value as it is. Mode 2 keeps hours and minutes, so
        ' 10:15:42.5 becomes 10:15:00.
        If Mode = 2 Then
            Value = New Date(Value.Year, Value.Month, Value.Day, Value.Hour, Value.Minute, 0)
        End If
    End Sub

    '　Linux ではデスクトップの xdg-open で開く（Mono 6.8 の ShellExecute は文書を開くプログラムを呼ばない）
    Public Sub DisplayAssociateFile(ByVal FilePath As String)
        Try
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Backslashes become slashes and the path is quoted, so a Windows-style path with
                ' spaces reaches xdg-open as one argument.
                Process.Start("xdg-open", """" & FilePath.Replace("\", "/") & """")
            Else
                ' With UseShellExecute True, the operating system opens the file with its
                ' associated program instead of starting it as an executable.
                Process.Start(New ProcessStartInfo(FilePath) With {.UseShellExecute = True})
            End If
        Catch ex As Exception
            ' A failure to start either process shows the path in a message with mode 1 instead of
            ' throwing.
            ShowMessage("ファイルを開けませんでした" & vbCrLf & FilePath, 1)
        End Try
    End Sub

    '　この端末の利用者登録を確かめる（9:登録なし → 終了）
    Public Function ActivationCheck() As Integer
        Try
            Dim dsCheck As New DataSet
            Dim strSQL As String = "SELECT * FROM DataUser WHERE USER_ID = " & ds.Tables("DataUser").Rows(0).Item("USER_ID")
            ' A result below 1, either no rows or a failed read, returns 9.
            If New InterfaceMulti().DataBaseLocalRead(strSQL, dsCheck, "DataUser", -1, False, 0) < 1 Then Return 9
            Return 0
        Catch ex As Exception
            ' Any exception, such as an empty DataUser table, also returns 9.
            Return 9
        End Try
    End Function

    Public Function EncryptString(ByVal PlainText As String, ByVal Key As String) As String
        Using aes As Aes = Aes.Create()
            Using sha As SHA256 = SHA256.Create(), md5 As MD5 = MD5.Create()
                ' SHA-256 of the key gives 32 bytes, so AES uses a 256-bit key. MD5 of the same
                ' key gives the 16-byte IV, so a given text and key always give the same output.
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(Key))
                aes.IV = md5.ComputeHash(Encoding.UTF8.GetBytes(Key))
            End Using
            Dim plain As Byte() = Encoding.UTF8.GetBytes(PlainText)
            Using encryptor As ICryptoTransform = aes.CreateEncryptor()
                ' TransformFinalBlock pads the data to whole 16-byte blocks, so a 5-byte text
                ' gives one block, which is 24 Base64 characters.
                Return Convert.ToBase64String(encryptor.TransformFinalBlock(plain, 0, plain.Length))
            End Using
        End Using
    End Function

    '　ローカルで更新した内容を本部へ反映する（ActionMode 4 = 3 削除のあと 1 追加）
    Public Sub ServerUp(ByVal SQL As String, ByVal dsUp As DataSet, ByVal TableName As String, ByVal ActionMode As Integer)
        ServerCall(Sub(service)
                       ' ActionMode 4 runs Delete and then Insert, and any other value runs once
                       ' as given.
                       For Each mode As Integer In If(ActionMode = 4, {3, 1}, {ActionMode})
                           Dim dsCopy As New DataSet
                           ' Each call gets a fresh copy of the table in its own DataSet, so the
                           ' service never works on dsUp itself.
                           dsCopy.Tables.Add(dsUp.Tables(TableName).Copy())
                           ' Return leaves the lambda, so the Insert is skipped when the Delete
                           ' before it reports failure.
                           If Not service.MsSqlUpdate(SQL, dsCopy, TableName, mode, False, 0) Then Return
                       Next
                   End Sub)
    End Sub

    '　本部の同名の処理を呼ぶ（結果は使わない。失敗しても例外を出さない）。本部モードでは書込みが
    '　既に本部へ行っているので送らない
    Private Sub ServerCall(ByVal work As Action(Of WebService))
        Try
            ' The head office is called only when the mode is not 1 and a network is up, and any
            ' exception from it is swallowed.
            If InterfaceAccessMode <> 1 AndAlso InternetGetConnectedState(0, 0) Then work(New WebService())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each Server wrapper below passes its arguments unchanged through ServerCall, so none of them
    ''' does anything in mode 1 or offline.
    ''' </summary>
    Public Sub ServerAttendanceUpdate(ByVal ds As DataSet)
        ServerCall(Sub(service) service.AttendanceUpdate(ds))
    End Sub

    Public Sub ServerAttendanceCreate(ByVal ds As DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal STAFF_CODE As Integer)
        ServerCall(Sub(service) service.AttendanceDaliyDataCreate(ds, DATE_FROM, DATE_TO, STAFF_CODE))
    End Sub

    Public Sub ServerStaffSalaryMasterInit(ByVal ds As DataSet)
        ServerCall(Sub(service) service.ServerStaffSalaryMasterInit(ds))
    End Sub

    ''' <summary>
    ''' WriteMode, DataPeriod and the FROM/TO day integers go to the service as they are, with no
    ''' checks here.
    ''' </summary>
    Public Sub ServerStaffSalaryCalculation(ByVal ds As DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
        ServerCall(Sub(service) service.ServerStaffSalaryCalculation(ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE))
    End Sub

    Public Sub ServerStaffSalaryReCalculation(ByVal ds As DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
        ServerCall(Sub(service) service.ServerStaffSalaryReCalculation(ds, DataPeriod, FROM_DATE, TO_DATE))
    End Sub

    Public Sub ServerHostessRewardMasterInit(ByVal ds As DataSet)
        ServerCall(Sub(service) service.ServerHostessRewardMasterInit(ds))
    End Sub

    Public Sub ServerHostessRewardCalculation(ByVal ds As DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
        ServerCall(Sub(service) service.ServerHostessRewardCalculation(ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE))
    End Sub

    Public Sub ServerHostessRewardReCalculation(ByVal ds As DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
        ServerCall(Sub(service) service.ServerHostessRewardReCalculation(ds, DataPeriod, FROM_DATE, TO_DATE))
    End Sub

End Module
