''' <summary>
''' Works out Japanese working days and holidays, and moves a date forward to the next working day.
''' GetActionDate steps one day at a time through OfficeClosed, which checks the weekday and then
''' asks isSaijitu, built on Saijitu and GetSaijituName. GetSaijituName names fixed-date, equinox,
''' nth-Monday and 2021-specific holidays, the in-between national holiday and optionally some
''' Saturdays. Saijitu adds the substitute holiday by looking back over earlier holidays. The doyou
''' value passes unchanged down this chain.
''' </summary>
Module ModuleDateFunctions
    '日付が休日なら順次ずらして返す
    Public Function GetActionDate(ByVal dActionDate As DateTime) As DateTime
        Dim dTmp As DateTime

        dTmp = dActionDate
        ' Only a result of 1 ends the loop, and doyou stays 0 here, so no Saturday becomes a
        ' holiday by name.
        Do Until OfficeClosed(dTmp) = 1
            dTmp = DateAdd("d", 1, dTmp)
        Loop
        GetActionDate = dTmp

    End Function

    Function OfficeClosed(ByVal theDate As DateTime, Optional ByVal doyou As Integer = 0) As Integer

        'theDate : 前日の日付

        '戻り値 1:通常営業日 2:土・日 3:祝日 -1:処理中に発生した何かの異常

        OfficeClosed = 1

        '土曜日、日曜日
        If Weekday(theDate, FirstDayOfWeek.Sunday) = vbSaturday Then
            OfficeClosed = 2
        ElseIf Weekday(theDate, FirstDayOfWeek.Sunday) = vbSunday Then
            ' Sunday gets 3, the same code as a holiday, not 2.
            OfficeClosed = 3
        End If

        '祝日
        If isSaijitu(theDate, doyou) Then
            ' A holiday name, including a Saturday named through doyou, turns 2 into 3.
            OfficeClosed = 3
        End If

    End Function

    Function WeekOfMonth(ByVal theDate As DateTime) As Integer
        ' Counts seven-day blocks from the 1st: days 8 to 14 give 2, and day 15 gives 14\7+1 = 3,
        ' so a Monday check yields the nth Monday.
        WeekOfMonth = ((theDate.Day - 1) \ 7) + 1
    End Function
    
    '春分の日
    Public Function ShunbunDate(ByVal iYear As Integer) As DateTime
        '春分の日の計算方法
        '［計算式］
        'Ｘ＝Ｙ－1980
        '
        'H= 20.8431 + 0.242194 × X - INT( X ／ 4 ) ・・・平成
        'S= 20.8357 + 0.242194 × X - INT( X ／ 4 ) ・・・昭和
        '
        'Ｙ:西暦年
        'INT:（）内の値の小数点以下を切り捨て
        '時節は　春分の日

        Dim iDay As Integer
        Dim iX As Integer

        iX = iYear - 1980
        ' For 2024, iX=44 gives 20.8431+10.6565-11 = 20.4996, so the day is March 20.
        iDay = Int(20.8431 + 0.242194 * iX - Int(iX / 4))

        ShunbunDate = DateSerial(iYear, 3, iDay)

    End Function

    '秋分の日
    Public Function ShuubunDate(ByVal iYear As Integer) As DateTime
        '秋分の日の計算方法
        '［計算式］
        'Ｘ＝Ｙ－1980
        '
        'H= 23.2488 + 0.242194 × X - INT( X ／ 4 ) ・・・平成
        'S= 23.2588 + 0.242194 × X - INT( X ／ 4 ) ・・・昭和
        '
        'Ｙ:西暦年
        'INT:（）内の値の小数点以下を切り捨て

        Dim iDay As Integer
        Dim iX As Integer

        iX = iYear - 1980
        ' For 2015, iX=35 gives 23.2488+8.4768-8 = 23.7256, so the day is September 23.
        iDay = Int(23.2488 + 0.242194 * iX - Int(iX / 4))

        ShuubunDate = DateSerial(iYear, 9, iDay)
    End Function

    Function isSaijitu(ByVal theDate As DateTime, Optional ByVal doyou As Integer = 0) As Boolean
        isSaijitu = (Len(Saijitu(theDate, doyou)) > 0)
    End Function

    '歳事日
    Function Saijitu(ByVal theDate As DateTime, Optional ByVal doyou As Integer = 0) As String
        Dim strSaijituName As String
        Dim iCnt As Integer
        Dim strSaijituPrevious As String

        If Len(theDate) = 0 Then Return ""

        strSaijituName = GetSaijituName(theDate, doyou)

        If Len(strSaijituName) = 0 Then
            '祝日でない場合

            'theDate の１日前から　なぜか　ずらし処理を確認
            iCnt = 1
            ' Walks back over consecutive named days. If any of them falls on a Sunday, theDate
            ' becomes 振替休日. Example: with Sunday May 3 followed by May 4 and 5, Wednesday May 6 is
            ' named 振替休日. Saturday names from doyou also keep the walk going.
            strSaijituPrevious = GetSaijituName(theDate.AddDays(iCnt * -1), doyou)
            Do
                If Len(strSaijituPrevious) > 0 And strSaijituPrevious <> "年始" And strSaijituPrevious <> "年末" And strSaijituPrevious <> "振替休日" Then
                    If Weekday(theDate.AddDays(iCnt * -1), FirstDayOfWeek.Sunday) = vbSunday Then
                        strSaijituName = "振替休日"
                    End If
                Else
                    ' The first unnamed day, or one named 年始, 年末 or 振替休日, is the loop's only exit.
                    Exit Do
                End If

                iCnt = iCnt + 1

                strSaijituPrevious = GetSaijituName(theDate.AddDays(iCnt * -1), doyou)

            Loop While True
        End If

        Saijitu = strSaijituName

    End Function

    Function GetSaijituName(ByVal theDate As DateTime, ByVal doyou As Integer) As String
        Dim strSaijituName As String = ""

        ' Matches on month and day only, so these dates hold every year, apart from 0811 in 2021.
        Select Case theDate.ToString("MMdd")
            Case "0101"
                strSaijituName = "元日"
            Case "0211"
                strSaijituName = "建国記念の日"
            Case "0429"
                strSaijituName = "昭和の日"
            Case "0503"
                strSaijituName = "憲法記念日"
            Case "0504"
                strSaijituName = "みどりの日"
            Case "0505"
                strSaijituName = "こどもの日"
            Case "0811"
                If theDate.Year <> 2021 Then
                    strSaijituName = "山の日"
                End If
            Case "1103"
                strSaijituName = "文化の日"
            Case "1123"
                strSaijituName = "勤労感謝の日"
            Case "0223"
                strSaijituName = "天皇誕生日"
        End Select

        '2016年以降
        If theDate = ShunbunDate(Year(theDate)) Then
            strSaijituName = "春分の日"
        ElseIf theDate = ShuubunDate(Year(theDate)) Then
            strSaijituName = "秋分の日"
        ElseIf Weekday(theDate, FirstDayOfWeek.Sunday) = vbMonday Then
            If Month(theDate) = 1 And WeekOfMonth(theDate) = 2 Then
                '１月の第２月曜日
                strSaijituName = "成人の日"
            ElseIf Month(theDate) = 10 And WeekOfMonth(theDate) = 2 Then
                '10月の第２月曜日
                If theDate.Year <> 2021 Then
                    strSaijituName = "スポーツの日"
                End If
            ElseIf Month(theDate) = 7 And WeekOfMonth(theDate) = 3 Then
                '7月の第３月曜日
                If theDate.Year <> 2021 Then
                    strSaijituName = "海の日"
                End If
            ElseIf Month(theDate) = 9 And WeekOfMonth(theDate) = 3 Then
                '9月の第3月曜日
                strSaijituName = "敬老の日"
            End If
        End If

        ' Runs after the Monday rules, so these three 2021 dates override them.
        If theDate.Year = 2021 Then
            Select Case theDate.ToString("MMdd")
                Case "0722"
                    strSaijituName = "海の日"
                Case "0723"
                    strSaijituName = "スポーツの日"
                Case "0808"
                    strSaijituName = "山の日"
            End Select
        End If
        
        '国民の休日（前日と翌日が祝日の日）
        If Len(strSaijituName) = 0 And doyou >= 0 Then
            ' Neighbours are looked up with doyou -1, which skips this block and the Saturday
            ' cases in the nested calls, so recursion stops at one level. Example: in 2015, Sept
            ' 21 is the third Monday and the equinox falls on Sept 23, so Sept 22 is named here.
            If Len(GetSaijituName(theDate.AddDays(-1), -1)) > 0 And Len(GetSaijituName(theDate.AddDays(1), -1)) > 0 Then
                strSaijituName = "国民の休日"
            End If
        End If

        '土曜日
        If Len(strSaijituName) = 0 And Weekday(theDate, FirstDayOfWeek.Sunday) = vbSaturday Then
            ' Values other than 1 to 3, including -1, leave Saturdays unnamed.
            Select Case doyou
                Case 0
                    'そのままでOK
                Case 1 '第２土曜だけ休日
                    If WeekOfMonth(theDate) = 2 Then strSaijituName = "第２土曜"
                Case 2 '土曜は全部休日
                    strSaijituName = "土曜"
                Case 3 '第2,第4土曜は休日
                    If WeekOfMonth(theDate) = 2 Then strSaijituName = "第２土曜"
                    If WeekOfMonth(theDate) = 4 Then strSaijituName = "第４土曜"
            End Select
        End If

        GetSaijituName = strSaijituName

    End Function

End Module
