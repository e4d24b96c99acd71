' Part of the stand-in for SQL Server Compact 4.0's System.Data.SqlServerCe (see SqlServerCe.vb),
' which hands the work to Mono.Data.Sqlite; the file named by Data Source= is an SQLite database.
' This file rewrites the SQL CE forms dalvaTec sends that SQLite lacks, and nothing more:
'   CONVERT(NVARCHAR, x, 23)        -> substr(x, 1, 10)        (yyyy-MM-dd of the stored text)
'   [nvarchar](50), [int], ... in CREATE/ALTER TABLE -> nvarchar(50), int, ...
'                                      (so the declared type names, and the .NET types
'                                       Mono.Data.Sqlite maps them to, survive)
'   '2024/03/16 0:00:00', '2024/3/16' -> '2024-03-16 00:00:00' (the text Mono.Data.Sqlite
'                                       writes for a DateTime, so =, <, > and BETWEEN compare)
' Quoted string literals are never touched except as a whole date literal.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace System.Data.SqlServerCe

    Friend NotInheritable Class SqlCeDialect

        ''' <summary>The text Mono.Data.Sqlite (ISO8601, its default) writes for a whole-second DateTime.</summary>
        Friend Const DateTimeStorageFormat As String = "yyyy-MM-dd HH:mm:ss"

        Private Shared ReadOnly ConvertStyle23 As New Regex(
            "\bCONVERT\s*\(\s*NVARCHAR\s*(?:\(\s*\d+\s*\))?\s*,\s*([^,()]+?)\s*,\s*23\s*\)",
            RegexOptions.IgnoreCase)

        Private Shared ReadOnly BracketedType As New Regex(
            "(?<=[\w\]]\s+)\[(nvarchar|nchar|varchar|char|ntext|text|int|bigint|smallint|tinyint|bit|datetime|float|real|money|numeric|decimal|image|varbinary|binary|uniqueidentifier)\]",
            RegexOptions.IgnoreCase)

        Private Shared ReadOnly Ddl As New Regex("^\s*(CREATE|ALTER)\s", RegexOptions.IgnoreCase)

        Private Shared ReadOnly SlashDate As New Regex(
            "^(\d{4})/(\d{1,2})/(\d{1,2})(?:\s+(\d{1,2}):(\d{1,2})(?::(\d{1,2}))?)?$")

        Private Sub New()
        End Sub

        Friend Shared Function Rewrite(ByVal sql As String) As String
            If String.IsNullOrEmpty(sql) Then Return sql
            Dim isDdl As Boolean = Ddl.IsMatch(sql)
            Dim out As New StringBuilder(sql.Length + 16)
            Dim i As Integer = 0
            While i < sql.Length
                Dim q As Integer = sql.IndexOf("'"c, i)
                If q < 0 Then q = sql.Length
                ' Code between literals.
                Dim code As String = sql.Substring(i, q - i)
                code = ConvertStyle23.Replace(code, "substr($1, 1, 10)")
                If isDdl Then code = BracketedType.Replace(code, "$1")
                out.Append(code)
                If q >= sql.Length Then Exit While
                ' A quoted literal; '' inside it is an escaped quote.
                Dim e As Integer = q + 1
                While e < sql.Length
                    If sql(e) = "'"c Then
                        If e + 1 < sql.Length AndAlso sql(e + 1) = "'"c Then
                            e += 2
                            Continue While
                        End If
                        Exit While
                    End If
                    e += 1
                End While
                If e >= sql.Length Then
                    ' Unterminated: leave it for SQLite to reject.
                    out.Append(sql.Substring(q))
                    Exit While
                End If
                out.Append(RewriteLiteral(sql.Substring(q, e - q + 1)))
                i = e + 1
            End While
            Return out.ToString()
        End Function

        ''' <summary>A culture-formatted date literal ('yyyy/M/d[ H:mm[:ss]]') becomes the storage text.</summary>
        Private Shared Function RewriteLiteral(ByVal literal As String) As String
            Dim m As Match = SlashDate.Match(literal.Substring(1, literal.Length - 2).Trim())
            If Not m.Success Then Return literal
            Dim hh As Integer = If(m.Groups(4).Success, CInt(m.Groups(4).Value), 0)
            Dim mi As Integer = If(m.Groups(5).Success, CInt(m.Groups(5).Value), 0)
            Dim ss As Integer = If(m.Groups(6).Success, CInt(m.Groups(6).Value), 0)
            Try
                Dim d As New DateTime(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value), hh, mi, ss)
                Return "'" & d.ToString(DateTimeStorageFormat, CultureInfo.InvariantCulture) & "'"
            Catch ex As ArgumentOutOfRangeException
                Return literal
            End Try
        End Function
    End Class

End Namespace
