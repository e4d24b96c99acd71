' Measures and slices strings by byte width: each character whose Asc code prints as eight hex
' digits (a negative code) counts as two bytes, and every other character counts as one. The
' slicing function and the byte-count function each apply this rule on their own, and neither
' calls the other.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports ClosedXML.Excel
Imports Insiders.Windows.Forms
Imports Newtonsoft.Json

Partial Public Class Account
    Inherits System.Windows.Forms.Form

    '*********************************************************
	'문자열 추출(정보교환부호) : EUC-KR,EXTENDED_UNIX_CODE-KOREA
	'*********************************************************
	Private Function fncCharacterResultSE(ByRef strBuff As String, ByVal lngStartByte As Int32, ByVal lngByteLen As Int32) As String
		Try
			Dim intKor As Int16 = 0
			Dim intEng As Int16 = 0
			Dim strTmp As String = Strings.Left(strBuff, Len(strBuff))
			Dim i As Int16

			' Stops at the first character where the running byte total reaches lngStartByte, and
			' the slice starts there. For example, "ab가" with start 3 totals 1, 2, then 4, so the
			' slice starts at character 3.
			For i = 1 To CShort(Len(strTmp))
				If Len(Hex(Asc(Mid(strTmp, i, 1)))) = 8 Then
					intKor = CType(intKor + 1, Int16)
				Else
					intEng = CType(intEng + 1, Int16)
				End If

				If intKor * 2 + intEng >= lngStartByte Then
					Exit For
				End If
			Next

			Dim intStart As Int16 = CType(i, Int16)

			intKor = 0
			intEng = 0
			strTmp = Mid(strBuff, intStart)
			For i = 1 To CShort(Len(strTmp))

				If Len(Hex(Asc(Mid(strTmp, i, 1)))) = 8 Then
					intKor = CType(intKor + 1, Int16)
				Else
					intEng = CType(intEng + 1, Int16)
				End If

				' Exiting here leaves i on the first character that would overflow lngByteLen. For
				' example, "가나a" with length 3 totals 2, then 4, so i is 2 and the slice returns
				' "가".
				If intKor * 2 + intEng > lngByteLen Then
					Exit For
				End If
			Next

			' When the loop runs to the end without exiting, i is one past the last character, so
			' the whole remainder is returned.
			i -= 1

			Return Mid(strBuff, intStart, CInt(i))
		Catch ex As Exception
			' Any failure gives Nothing, including an Int16 overflow when the string is longer
			' than 32767 characters.
			Return Nothing
		End Try
	End Function

	'*********************************************************
	'문자열 체크(정보교환부호) : EUC-KR,EXTENDED_UNIX_CODE-KOREA
	'*********************************************************
	Private Function fncByteCheck(ByRef strBuff As String) As Int32
		Try
			Dim intKor As Int16 = 0
			Dim intEng As Int16 = 0
			Dim strTmp As String = Strings.Left(strBuff, Len(strBuff))

			For i As Int16 = 1 To CShort(Len(strTmp))
				If Len(Hex(Asc(Mid(strTmp, i, 1)))) = 8 Then
					intKor = CType(intKor + 1, Int16)
				Else
					intEng = CType(intEng + 1, Int16)
				End If
			Next

			Return intKor * 2 + intEng

		Catch ex As Exception
			' The same Int16 overflow on long strings lands here and returns 0.
			Return 0
		End Try
	End Function
End Class
