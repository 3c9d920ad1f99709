''' <summary>
''' Computes an income tax amount from a taxable amount, a dependent count and a date, choosing one
''' of four routines by forKou and by whether the date falls before or after a fixed cutoff. The Kou
''' routines work by formula: subtract a bracketed deduction, subtract 31667 for each dependent plus
''' one, apply a progressive rate, then round to the nearest 10. The Otu routines use formulas below
''' 88000 and from 1010000 up, and otherwise read a CSV table from custumFolder. The routines share
''' no state, so each call stands alone.
''' </summary>
Public Class clsCalcTax
    '所得税額計算
    Public Function calcTax(ByVal kazeigaku As Integer, ByVal fuyousuu As Integer, ByVal calcDate As Date, ByVal forKou As Integer) As Integer
        Dim retTax As Integer = -1

        ' Only the value 1 selects the Kou routines; any other forKou value goes to the Otu
        ' branch.
        If forKou = 1 Then
            Select Case calcDate
                Case Is < CDate("2013/01/01")
                    retTax = KouTo2012(kazeigaku, fuyousuu)
                Case Is >= CDate("2013/01/01")
                    retTax = KouFrom2013(kazeigaku, fuyousuu)
            End Select
        Else
            Select Case calcDate
                Case Is < CDate("2013/01/01")
                    retTax = OtuTaxTo2012(kazeigaku)
                Case Is >= CDate("2013/01/01")
                    retTax = OtuTaxFrom2013(kazeigaku)
            End Select
        End If

        Return retTax
    End Function
    ''' <summary>
    ''' Worked example: Kazeigaku 200000 with no dependents gives iY 75000 and iZ 93333. That is
    ''' 4666.65, which becomes 466.665 after dividing by 10 and rounds up to 4670.
    ''' </summary>
    Private Function KouTo2012(ByVal Kazeigaku As Integer, ByVal fuyousuu As Integer) As Integer
        'http://www.nta.go.jp/taxanswer/gensen/2791.htm
        Dim iX As Double
        Dim iY As Double
        Dim iZ As Integer
        Dim KouJyosonaigaku As Double = 0

        ' Amounts below 88000 return 0 before any bracket work.
        If Kazeigaku < 88000 Then
            KouJyosonaigaku = 0
            Return KouJyosonaigaku
        End If


        Select Case Kazeigaku
            Case Is <= 135416
                iY = 54167
            Case Is <= 149999
                iY = Kazeigaku * (40 / 100)
            Case Is <= 299999
                iY = Kazeigaku * (30 / 100) + 15000
            Case Is <= 549999
                iY = Kazeigaku * (20 / 100) + 45000
            Case Is <= 833333
                iY = Kazeigaku * (10 / 100) + 100000
            Case Else
                iY = Kazeigaku * (5 / 100) + 141667
        End Select

        ' Rounds the fractional deduction up to the next whole number, so 59999.6 becomes 60000.
        If Int(iY) = iY Then
            iY = Int(iY)
        Else
            iY = Int(iY) + 1
        End If

        iZ = CInt(Kazeigaku) - iY
        ' CInt(31666.7) is 31667, and fuyousuu + 1 counts the dependents plus the earner. For
        ' example, two dependents subtract 95001.
        iZ = iZ - (CInt(31666.7) * (fuyousuu + 1))

        ' Rounding only happens afterwards, so every result below is still fractional at this
        ' point.
        Select Case iZ
            Case Is < 0
                KouJyosonaigaku = 0
            Case Is <= 162500
                KouJyosonaigaku = iZ * (5 / 100)
            Case Is <= 275000
                KouJyosonaigaku = iZ * (10 / 100) - 8125
            Case Is <= 579166
                KouJyosonaigaku = iZ * (20 / 100) - 35625
            Case Is <= 750000
                KouJyosonaigaku = iZ * (23 / 100) - 53000
            Case Is <= 1500000
                KouJyosonaigaku = iZ * (33 / 100) - 128000
            Case Else
                KouJyosonaigaku = iZ * (40 / 100) - 233000
        End Select


        ' Dividing by 10 and rounding half up, then multiplying back, rounds the result to the
        ' nearest 10: 4666.65 becomes 4670 and 4664.9 becomes 4660.
        KouJyosonaigaku = KouJyosonaigaku / 10

        iX = KouJyosonaigaku - Int(KouJyosonaigaku)
        If iX < 0.5 Then
            KouJyosonaigaku = Int(KouJyosonaigaku) * 10
        Else
            KouJyosonaigaku = (Int(KouJyosonaigaku) + 1) * 10
        End If
        Return KouJyosonaigaku
    End Function
    ''' <summary>
    ''' Differs from KouTo2012 in three ways: the deduction is capped at 204167 above 1249999,
    ''' rounding goes through mdlStd.ToRoundUp, and each rate equals the earlier rate times 1.021.
    ''' </summary>
    Private Function KouFrom2013(ByVal Kazeigaku As Integer, ByVal fuyousuu As Integer) As Integer
        'http://www.nta.go.jp/taxanswer/gensen/2791.htm
        Dim iX As Double
        Dim iY As Double
        Dim iZ As Integer
        Dim KouJyosonaigaku As Double = 0

        If Kazeigaku < 88000 Then
            KouJyosonaigaku = 0
            Return 0
        End If


        Select Case Kazeigaku
            Case Is <= 135416
                iY = 54167
            Case Is <= 149999
                iY = Kazeigaku * (40 / 100)
            Case Is <= 299999
                iY = Kazeigaku * (30 / 100) + 15000
            Case Is <= 549999
                iY = Kazeigaku * (20 / 100) + 45000
            Case Is <= 833333
                iY = Kazeigaku * (10 / 100) + 100000
            Case Is <= 1249999
                iY = Kazeigaku * (5 / 100) + 141667
            Case Else
                iY = 204167
        End Select
        iY = mdlStd.ToRoundUp(iY, 0)

        ' iZ is Integer, so iY must already be whole or the assignment would round it.
        iZ = CInt(Kazeigaku) - iY
        iZ = iZ - (CInt(31666.7) * (fuyousuu + 1))

        Select Case iZ
            Case Is < 0
                KouJyosonaigaku = 0
            Case Is <= 162500
                KouJyosonaigaku = iZ * 0.05105
            Case Is <= 275000
                KouJyosonaigaku = iZ * 0.1021 - 8296
            Case Is <= 579166
                KouJyosonaigaku = iZ * 0.2042 - 36374
            Case Is <= 750000
                KouJyosonaigaku = iZ * 0.23483 - 54113
            Case Is <= 1500000
                KouJyosonaigaku = iZ * 0.33693 - 130688
            Case Else
                KouJyosonaigaku = iZ * 0.4084 - 237893
        End Select


        KouJyosonaigaku = KouJyosonaigaku / 10

        iX = KouJyosonaigaku - Int(KouJyosonaigaku)
        If iX < 0.5 Then
            KouJyosonaigaku = Int(KouJyosonaigaku) * 10
        Else
            KouJyosonaigaku = (Int(KouJyosonaigaku) + 1) * 10
        End If

        Return CInt(KouJyosonaigaku)
    End Function

    ''' <summary>
    ''' The taxable amount is taken as Long, and the calcTax Integer argument widens into it.
    ''' </summary>
    Function OtuTaxTo2012(ByVal kazeigaku As Long) As Integer
        Dim retN As Boolean
        Dim X As Integer
        Dim 成果 As Double
        Dim Y As Integer
        Dim ret1 As Double = 0

        Dim fd As System.IO.StreamReader
        Dim ClsSp As clsDataSplit

        If kazeigaku = 0 Then
            Return 0
        End If

        retN = False
        ' Values from 88000 up to 1009999 match no case and fall through to the CSV lookup. For
        ' example, 1020000 gives 367400 + Int(3800) = 371200.
        Select Case kazeigaku
            Case Is < 88000
                成果 = Int(0.03 * kazeigaku)
                retN = True
            Case 1010000
                成果 = 367400
                retN = True
            Case Is > 1010000
                成果 = 367400 + Int((kazeigaku - 1010000) * 0.38)
                retN = True
        End Select
        If retN = True Then
            Y = 成果 - Int(成果)
            If Y < 0.5 Then
                ret1 = Int(成果)
            Else
                ret1 = Int(成果) + 1
            End If
            Return CInt(ret1)
        End If


        ' The table is read with code page 932 (Shift_JIS) from custumFolder.
        fd = New System.IO.StreamReader(custumFolder + "\tax2012.csv", System.Text.Encoding.GetEncoding(932))
        ClsSp = New clsDataSplit()

        Dim strTemp As String
        strTemp = fd.ReadLine
        ' In VB, a Nothing string compares equal to "", so the loop ends either at end of file or
        ' at the first blank line.
        Do While strTemp <> ""
            X = ClsSp.GetToken(strTemp)
            ' Rows with fewer than two tokens are skipped.
            If X > 1 Then
                ' The first column is treated as an exclusive upper bound, so rows must be in
                ' ascending order. If no row matches, the function returns 0.
                If kazeigaku < Val(ClsSp.TokenStr(0)) Then
                    ret1 = Val(ClsSp.TokenStr(1))
                    Exit Do
                End If
            End If
            strTemp = fd.ReadLine
        Loop

        fd.Close()

        Return CInt(ret1)
    End Function
    Function OtuTaxFrom2013(ByVal kazeigaku As Long) As Integer
        Dim retN As Boolean
        Dim X As Integer
        Dim 成果 As Double
        Dim Y As Integer
        Dim ret1 As Double = 0

        Dim fd As System.IO.StreamReader
        Dim ClsSp As clsDataSplit

        If kazeigaku = 0 Then
            Return 0
        End If

        retN = False
        ' The thresholds match OtuTaxTo2012, but the rates and the base differ. For example,
        ' 1020000 gives 396700 + Int(4084) = 400784.
        Select Case kazeigaku
            Case Is < 88000
                成果 = Int(0.03063 * kazeigaku)
                retN = True
            Case 1010000
                成果 = 396700
                retN = True
            Case Is > 1010000
                成果 = 396700 + Int((kazeigaku - 1010000) * 0.4084)
                retN = True
        End Select
        If retN = True Then
            Y = 成果 - Int(成果)
            If Y < 0.5 Then
                ret1 = Int(成果)
            Else
                ret1 = Int(成果) + 1
            End If
            Return ret1
        End If


        fd = New System.IO.StreamReader(custumFolder + "\tax2013.csv", System.Text.Encoding.GetEncoding(932))
        ClsSp = New clsDataSplit()

        Dim strTemp As String
        strTemp = fd.ReadLine()
        ' 3200 is returned when the very first row's bound already exceeds kazeigaku.
        ret1 = 3200
        Do While strTemp <> ""
            X = ClsSp.GetToken(strTemp)
            If X > 1 Then
                ' Unlike the earlier table, the first column here is a lower bound. Each row at or
                ' below kazeigaku overwrites ret1, and the loop stops at the first row above it,
                ' leaving the last qualifying value.
                If kazeigaku < Val(ClsSp.TokenStr(0)) Then
                    Exit Do
                End If
                ret1 = Val(ClsSp.TokenStr(1))
            End If
            strTemp = fd.ReadLine()
        Loop

        fd.Close()

        Return ret1
    End Function
End Class
