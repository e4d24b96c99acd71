' Computes a string's byte width by counting characters, where wide characters count as two.
Partial Public Class ReceiptPrint

    Private Function fncByteCheck(ByRef strBuff As String) As Integer
        Try
            Dim sLeng2 As Short, sAsc As Short, sHex As Short
            Dim sTchar As String, sBuff As String
            sAsc = 0 : sHex = 0
            sBuff = Left(strBuff, Len(strBuff))
            For sLeng2 = 1 To CShort(Len(sBuff))
                sTchar = Hex(Asc(Mid(sBuff, sLeng2, 1)))
                ' A negative Asc code is rendered by Hex as eight digits, and such a character
                ' counts as two bytes.
                If CShort(Len(sTchar)) = 8 Then
                    sHex = sHex + 1S
                Else
                    sAsc = sAsc + 1S
                End If
            Next sLeng2

            ' Example: "AB" plus one such character gives 1*2+2 = 4.
            Return sHex * 2 + sAsc

        Catch ex As Exception
            ' Any failure yields 0, including a string longer than Short allows.
            Return 0
        End Try
    End Function

End Class
