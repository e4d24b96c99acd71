' Checks whether the logged-in user's corporation, section type and section have a
' MasterLineChannel row with both a channel ID and an access token, loading that row into the
' shared dataset ds. The key values come from the first DataUser row already held in ds.
Imports PosPrint
Imports System.Drawing.Imaging
Imports System.Web.Script.Serialization
Imports ClosedXML.Excel
Imports Newtonsoft.Json

Partial Public Class Menu
    Inherits System.Windows.Forms.Form

    Private Function MemberSettngCheck() As Boolean
        Dim DF As New InterfaceMulti
        Try
            Dim strSQL As String = "SELECT *"
            strSQL += " FROM MasterLineChannel"
            ' The codes are concatenated into the SQL without quotes, so the DataUser table must
            ' be loaded before this runs.
            strSQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            strSQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            strSQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Results -1 and 0 both yield False; any other result falls through to the field
            ' check.
            Select Case DF.DataBaseRead(strSQL, ds, "MasterLineChannel", 1, False, 0)
                Case -1
                    Return False
                Case 0
                    Return False
            End Select
            ' Only the first loaded row is checked, and Or evaluates both fields before deciding.
            If ds.Tables("MasterLineChannel").Rows(0).Item("CHANNEL_ID") = "" Or
                ds.Tables("MasterLineChannel").Rows(0).Item("ACCESS_TOKEN") = "" Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub accConvert()
    End Sub

    Private Function DataDownload()
        Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
