Partial Public Module NorEC2p1v2002

    ''' <summary>
    ''' Member names give the class as cylinder/cube strength. Personalizzato (0) has no tabulated
    ''' values, so every table overload below returns 0 for it; callers must use the overloads that
    ''' take fck.
    ''' </summary>
    <Serializable()>
    Public Enum ClasseCLS
        ''' <summary>
        ''' As 0, Personalizzato is also the value an unassigned ClasseCLS variable or field holds,
        ''' so a class that was never set behaves as one with no table entries.
        ''' </summary>
        Personalizzato = 0
        ''' <summary>
        ''' Values rise with strength from 1 to 14, so comparing two ClasseCLS values with &lt; or
        ''' &gt; ranks them by fck, and Personalizzato at 0 sorts below every tabulated class.
        ''' </summary>
        c_12_15 = 1
        c_16_20 = 2
        c_20_25 = 3
        c_25_30 = 4
        c_30_37 = 5
        c_35_45 = 6
        c_40_50 = 7
        c_45_55 = 8
        c_50_60 = 9
        c_55_67 = 10
        c_60_75 = 11
        c_70_85 = 12
        c_80_95 = 13
        c_90_105 = 14
    End Enum

    ''' <summary>
    ''' Values outside the enum fall to Case Else and give an empty string, not an exception.
    ''' </summary>
    Public Function ClsNome(ByVal pcla As ClasseCLS) As String
        ' Each name has a lower-case c and a slash between cylinder and cube strength, so the
        ' returned text follows the member name with its underscores turned into c and /.
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return "c12/15"
            Case ClasseCLS.c_16_20
                Return "c16/20"
            Case ClasseCLS.c_20_25
                Return "c20/25"
            Case ClasseCLS.c_25_30
                Return "c25/30"
            Case ClasseCLS.c_30_37
                Return "c30/37"
            Case ClasseCLS.c_35_45
                Return "c35/45"
            Case ClasseCLS.c_40_50
                Return "c40/50"
            Case ClasseCLS.c_45_55
                Return "c45/55"
            Case ClasseCLS.c_50_60
                Return "c50/60"
            Case ClasseCLS.c_55_67
                Return "c55/67"
            Case ClasseCLS.c_60_75
                Return "c60/75"
            Case ClasseCLS.c_70_85
                Return "c70/85"
            Case ClasseCLS.c_80_95
                Return "c80/95"
            Case ClasseCLS.c_90_105
                Return "c90/105"
            ' Cases are distinct constants, so placing Personalizzato after the numbered classes
            ' changes nothing in which branch is taken.
            Case ClasseCLS.Personalizzato
                Return "Personalizzato"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' These are fixed and nothing here lets a caller change them. The shear functions take gammac
    ''' as an argument instead of reading this.
    ''' </summary>
    Public ReadOnly Property ClsGammac() As Double
        Get
            ' Each Get returns a literal, so every read gives the same value; a caller dividing
            ' fck 250 by it gets 166.7, still in tenths of MPa.
            Return 1.5
        End Get
    End Property
    Public ReadOnly Property ClsAlfacc() As Double
        Get
            ' At 1.0 this factor leaves any strength it multiplies unchanged, so 250 stays 250.
            Return 1.0
        End Get
    End Property
    Public ReadOnly Property ClsAlfact() As Double
        Get
            ' Like ClsAlfacc, a product with this factor equals the other operand.
            Return 1.0
        End Get
    End Property
    ''' <summary>
    ''' Strengths are stored at ten times their MPa figure, so c25/30 gives 250. The formula
    ''' overloads divide by 10 to apply the MPa expressions.
    ''' </summary>
    Public Function ClsFck(ByVal pcla As ClasseCLS) As Double
        ' Every entry is ten times the first number in the class name, so c_35_45 gives 350 and
        ' the cube figure after the underscore is never used.
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 120.0
            Case ClasseCLS.c_16_20
                Return 160.0
            Case ClasseCLS.c_20_25
                Return 200.0
            Case ClasseCLS.c_25_30
                Return 250.0
            Case ClasseCLS.c_30_37
                Return 300.0
            Case ClasseCLS.c_35_45
                Return 350.0
            Case ClasseCLS.c_40_50
                Return 400.0
            Case ClasseCLS.c_45_55
                Return 450.0
            Case ClasseCLS.c_50_60
                Return 500.0
            Case ClasseCLS.c_55_67
                Return 550.0
            Case ClasseCLS.c_60_75
                Return 600.0
            Case ClasseCLS.c_70_85
                Return 700.0
            Case ClasseCLS.c_80_95
                Return 800.0
            Case ClasseCLS.c_90_105
                Return 900.0
            Case Else
                ' Personalizzato lands here with any undefined value; a 0 passed onward to the fck
                ' overloads does not stay 0, since ClsFcm(0.0) returns 80.
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Mean strength is fck plus 80 in these units, which is 8 MPa. Example: 250 gives 330, as in
    ''' the table overload. A Double argument binds here and a ClasseCLS binds to the table, so the
    ''' formula functions below use this one.
    ''' </summary>
    Public Function ClsFcm(ByVal fck As Double) As Double
        ' No range check is made, so zero or negative input passes straight through, giving 80 for
        ' 0 and 30 for -50.
        Return fck + 80.0
    End Function

    ''' <summary>
    ''' Every entry equals the ClsFck table value plus 80, so this table and the Double overload
    ''' agree exactly for each class.
    ''' </summary>
    Public Function ClsFcm(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 200.0
            Case ClasseCLS.c_16_20
                Return 240.0
            Case ClasseCLS.c_20_25
                Return 280.0
            Case ClasseCLS.c_25_30
                Return 330.0
            Case ClasseCLS.c_30_37
                Return 380.0
            Case ClasseCLS.c_35_45
                Return 430.0
            Case ClasseCLS.c_40_50
                Return 480.0
            Case ClasseCLS.c_45_55
                Return 530.0
            Case ClasseCLS.c_50_60
                Return 580.0
            Case ClasseCLS.c_55_67
                Return 630.0
            Case ClasseCLS.c_60_75
                Return 680.0
            Case ClasseCLS.c_70_85
                Return 780.0
            Case ClasseCLS.c_80_95
                Return 880.0
            Case ClasseCLS.c_90_105
                Return 980.0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Below fck 550, which covers up to c50/60, the power law on fck is used; above it, the
    ''' logarithmic law on fcm. Example: fck 250 gives 0.3*25^(2/3) = 2.57 MPa, returned as 25.7.
    ''' fck 600 gives 2.12*ln(1+6.8) = 4.35, returned as 43.5. The tables round these to 26 and 44.
    ''' </summary>
    Public Function ClsFctm(ByVal fck As Double) As Double
        Dim ris As Double
        Dim fc As Double
        ' The threshold is read from the table as 550, and the test is strict, so fck 550 itself
        ' takes the logarithmic branch: fcm 63 gives 2.12*ln(7.3) = 4.21, returned as 42.1 against
        ' a table 42.
        If fck < ClsFck(ClasseCLS.c_55_67) Then
            fc = fck / 10.0
            ' In Visual Basic the / operator always yields a Double, so 2 / 3 is 0.667 and not
            ' integer zero.
            fc = Math.Pow(fc, (2 / 3))
            ris = 0.3 * fc
        Else
            ' The division by 10 turns tenths of MPa into MPa; the separate fc / 10 on the next
            ' line is part of the formula itself.
            fc = ClsFcm(fck) / 10.0
            ' Math.Log with one argument is the natural logarithm.
            ris = 2.12 * Math.Log(1 + (fc / 10))
        End If
        ' Multiplying by 10 returns the result in the same tenth-of-MPa units as the input.
        Return ris * 10
    End Function
    ''' <summary>
    ''' Entries are rounded to whole units, so the two overloads differ slightly: c12/15 by formula
    ''' gives 0.3*12^(2/3) = 1.57 MPa, returned as 15.7, against 16 here.
    ''' </summary>
    Public Function ClsFctm(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 16.0
            Case ClasseCLS.c_16_20
                Return 19.0
            Case ClasseCLS.c_20_25
                Return 22.0
            Case ClasseCLS.c_25_30
                Return 26.0
            Case ClasseCLS.c_30_37
                Return 29.0
            Case ClasseCLS.c_35_45
                Return 32.0
            Case ClasseCLS.c_40_50
                Return 35.0
            Case ClasseCLS.c_45_55
                Return 38.0
            Case ClasseCLS.c_50_60
                Return 41.0
            Case ClasseCLS.c_55_67
                Return 42.0
            Case ClasseCLS.c_60_75
                Return 44.0
            Case ClasseCLS.c_70_85
                Return 46.0
            Case ClasseCLS.c_80_95
                Return 48.0
            Case ClasseCLS.c_90_105
                Return 50.0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' The 5% fractile is 0.7 of fctm and the 95% fractile (ClsFctk95) is 1.3 of it. Example: fck
    ''' 250 gives 18.0 and 33.3, matching the tables.
    ''' </summary>
    Public Function ClsFctk05(ByVal fck As Double) As Double
        ' The result comes from the fck overload of ClsFctm, so it inherits that overload's branch
        ' at 550; for c12/15, 15.7 times 0.7 gives 11.0, as in the table.
        Dim fct As Double = ClsFctm(fck)
        Return fct * 0.7
    End Function
    ''' <summary>
    ''' These are rounded from 0.7 times the unrounded fctm, not from the rounded ClsFctm table, so
    ''' c55/67 reads 30 where 0.7*42 would be 29.4.
    ''' </summary>
    Public Function ClsFctk05(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 11.0
            Case ClasseCLS.c_16_20
                Return 13.0
            Case ClasseCLS.c_20_25
                Return 15.0
            Case ClasseCLS.c_25_30
                Return 18.0
            Case ClasseCLS.c_30_37
                Return 20.0
            Case ClasseCLS.c_35_45
                Return 22.0
            Case ClasseCLS.c_40_50
                Return 25.0
            Case ClasseCLS.c_45_55
                Return 27.0
            Case ClasseCLS.c_50_60
                Return 29.0
            Case ClasseCLS.c_55_67
                Return 30.0
            Case ClasseCLS.c_60_75
                Return 31.0
            Case ClasseCLS.c_70_85
                Return 32.0
            Case ClasseCLS.c_80_95
                Return 34.0
            Case ClasseCLS.c_90_105
                Return 35.0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' For fck 600 this gives 43.5 times 1.3 = 56.6, against 57 in the table.
    ''' </summary>
    Public Function ClsFctk95(ByVal fck As Double) As Double
        Dim fct As Double = ClsFctm(fck)
        Return fct * 1.3
    End Function
    ''' <summary>
    ''' As with ClsFctk05, values are rounded to whole units in tenths of MPa.
    ''' </summary>
    Public Function ClsFctk95(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 20.0
            Case ClasseCLS.c_16_20
                Return 25.0
            Case ClasseCLS.c_20_25
                Return 29.0
            Case ClasseCLS.c_25_30
                Return 33.0
            Case ClasseCLS.c_30_37
                Return 38.0
            Case ClasseCLS.c_35_45
                Return 42.0
            Case ClasseCLS.c_40_50
                Return 46.0
            Case ClasseCLS.c_45_55
                Return 49.0
            Case ClasseCLS.c_50_60
                Return 53.0
            Case ClasseCLS.c_55_67
                Return 55.0
            Case ClasseCLS.c_60_75
                Return 57.0
            Case ClasseCLS.c_70_85
                Return 60.0
            Case ClasseCLS.c_80_95
                Return 63.0
            Case ClasseCLS.c_90_105
                Return 66.0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' The ^ operator works in Double, and the input passes through ClsFcm first, so fck 250 gives
    ''' fcm 33 MPa, 22000*3.3^0.3 = 31475 MPa, returned as 314750.
    ''' </summary>
    Public Function ClsE(ByVal fck As Double) As Double
        Dim fc As Double = ClsFcm(fck) / 10.0
        ' Here fc is in MPa and the division by 10 belongs to the formula; the result is in MPa
        ' before the final scaling.
        Dim e As Double = 22000 * ((fc / 10) ^ 0.3)
        Return e * 10.0
    End Function
    ''' <summary>
    ''' Entries are rounded to whole GPa and stored at ten times their MPa figure, so 310000 means
    ''' 31000 MPa; the formula gives 436330 for c90/105 against 440000 here.
    ''' </summary>
    Public Function ClsE(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 270000.0
            Case ClasseCLS.c_16_20
                Return 290000.0
            Case ClasseCLS.c_20_25
                Return 300000.0
            Case ClasseCLS.c_25_30
                Return 310000.0
            Case ClasseCLS.c_30_37
                Return 330000.0
            Case ClasseCLS.c_35_45
                Return 340000.0
            Case ClasseCLS.c_40_50
                Return 350000.0
            Case ClasseCLS.c_45_55
                Return 360000.0
            Case ClasseCLS.c_50_60
                Return 370000.0
            Case ClasseCLS.c_55_67
                Return 380000.0
            Case ClasseCLS.c_60_75
                Return 390000.0
            Case ClasseCLS.c_70_85
                Return 410000.0
            Case ClasseCLS.c_80_95
                Return 420000.0
            Case ClasseCLS.c_90_105
                Return 440000.0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Strains here and below are in per mille, so 3.5 means 0.0035. Example: fck 250 gives fcm 33
    ''' MPa and 0.7*33^0.31 = 2.07. The cap holds the result at 2.8 for the strongest classes.
    ''' </summary>
    Public Function ClsEpsc1(ByVal fck As Double) As Double
        Dim eps As Double
        Dim fc As Double
        ' Input passes through ClsFcm, so the curve runs on mean strength; fck 700 gives fcm 78
        ' and 0.7*78^0.31 = 2.70, under the cap.
        fc = ClsFcm(fck) / 10.0
        eps = 0.7 * (fc ^ 0.31)
        Return Math.Min(eps, 2.8)
    End Function
    ''' <summary>
    ''' The table rounds the formula, so c25/30 reads 2.1 where the fck overload gives 2.07; the
    ''' last two classes both sit at the 2.8 cap.
    ''' </summary>
    Public Function ClsEpsc1(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 1.8
            Case ClasseCLS.c_16_20
                Return 1.9
            Case ClasseCLS.c_20_25
                Return 2.0
            Case ClasseCLS.c_25_30
                Return 2.1
            Case ClasseCLS.c_30_37
                Return 2.2
            Case ClasseCLS.c_35_45
                Return 2.25
            Case ClasseCLS.c_40_50
                Return 2.3
            Case ClasseCLS.c_45_55
                Return 2.4
            Case ClasseCLS.c_50_60
                Return 2.45
            Case ClasseCLS.c_55_67
                Return 2.5
            Case ClasseCLS.c_60_75
                Return 2.6
            Case ClasseCLS.c_70_85
                Return 2.7
            Case ClasseCLS.c_80_95
                Return 2.8
            Case ClasseCLS.c_90_105
                Return 2.8
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Classes up to fck 500 all take 3.5. Example: fck 600 gives fcm 68 and 2.8 + 27*0.3^4 = 3.02.
    ''' At fck 900, fcm is 98 and the result is exactly 2.8.
    ''' </summary>
    Public Function ClsEpscu1(ByVal fck As Double) As Double
        ' This cut is at 500 with <=, while ClsFctm switches at 550, so fck 520 already takes the
        ' formula here; just above 500, fcm 58 gives 2.8 + 27*0.4^4 = 3.49, close to 3.5.
        If fck <= 500 Then
            Return 3.5
        Else
            Dim fc As Double = ClsFcm(fck) / 10.0
            ' The fourth power keeps the bracket positive even when fc passes 98, so above fck 900
            ' the result rises again from 2.8.
            Return 2.8 + 27 * (((98 - fc) / 100) ^ 4)
        End If
    End Function
    ''' <summary>
    ''' c55/67 reads 3.2 where the formula gives 2.8 + 27*0.35^4 = 3.21.
    ''' </summary>
    Public Function ClsEpscu1(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 3.5
            Case ClasseCLS.c_16_20
                Return 3.5
            Case ClasseCLS.c_20_25
                Return 3.5
            Case ClasseCLS.c_25_30
                Return 3.5
            Case ClasseCLS.c_30_37
                Return 3.5
            Case ClasseCLS.c_35_45
                Return 3.5
            Case ClasseCLS.c_40_50
                Return 3.5
            Case ClasseCLS.c_45_55
                Return 3.5
            Case ClasseCLS.c_50_60
                Return 3.5
            Case ClasseCLS.c_55_67
                Return 3.2
            Case ClasseCLS.c_60_75
                Return 3.0
            Case ClasseCLS.c_70_85
                Return 2.8
            Case ClasseCLS.c_80_95
                Return 2.8
            Case ClasseCLS.c_90_105
                Return 2.8
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' This uses fck, not fcm. The branch also keeps fc - 50 from being negative, since a
    ''' fractional power of a negative base gives NaN. Example: fck 600 gives 2.0 + 0.085*10^0.53 =
    ''' 2.29.
    ''' </summary>
    Public Function ClsEpsc2(ByVal fck As Double) As Double
        ' At fck exactly 500 both paths give 2.0, since (50 - 50)^0.53 is 0; fck 700 gives 2.0 +
        ' 0.085*20^0.53 = 2.42.
        If fck <= 500 Then
            Return 2.0
        Else
            Dim fc As Double = fck / 10.0
            Return 2.0 + 0.085 * ((fc - 50) ^ 0.53)
        End If
    End Function
    ''' <summary>
    ''' The table rounds the formula to one decimal, so c70/85 reads 2.4 against 2.42.
    ''' </summary>
    Public Function ClsEpsc2(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 2.0
            Case ClasseCLS.c_16_20
                Return 2.0
            Case ClasseCLS.c_20_25
                Return 2.0
            Case ClasseCLS.c_25_30
                Return 2.0
            Case ClasseCLS.c_30_37
                Return 2.0
            Case ClasseCLS.c_35_45
                Return 2.0
            Case ClasseCLS.c_40_50
                Return 2.0
            Case ClasseCLS.c_45_55
                Return 2.0
            Case ClasseCLS.c_50_60
                Return 2.0
            Case ClasseCLS.c_55_67
                Return 2.2
            Case ClasseCLS.c_60_75
                Return 2.3
            Case ClasseCLS.c_70_85
                Return 2.4
            Case ClasseCLS.c_80_95
                Return 2.5
            Case ClasseCLS.c_90_105
                Return 2.6
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Example: fck 600 gives 2.6 + 35*0.3^4 = 2.88. At fck 900 the result is exactly 2.6.
    ''' </summary>
    Public Function ClsEpscu2(ByVal fck As Double) As Double
        ' Just above 500 the formula gives 2.6 + 35*0.4^4 = 3.50, so the two branches meet; for
        ' fck 550 it gives 3.13 against a table 3.1.
        If fck <= 500 Then
            Return 3.5
        Else
            Dim fc As Double = fck / 10.0
            ' Beyond fck 900 the bracket turns negative, and the even power makes the result climb
            ' back above 2.6.
            Return 2.6 + 35 * (((90 - fc) / 100) ^ 4)
        End If
    End Function
    ''' <summary>
    ''' From c80/95 on, both entries hold 2.6, the value the formula reaches at fck 900.
    ''' </summary>
    Public Function ClsEpscu2(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 3.5
            Case ClasseCLS.c_16_20
                Return 3.5
            Case ClasseCLS.c_20_25
                Return 3.5
            Case ClasseCLS.c_25_30
                Return 3.5
            Case ClasseCLS.c_30_37
                Return 3.5
            Case ClasseCLS.c_35_45
                Return 3.5
            Case ClasseCLS.c_40_50
                Return 3.5
            Case ClasseCLS.c_45_55
                Return 3.5
            Case ClasseCLS.c_50_60
                Return 3.5
            Case ClasseCLS.c_55_67
                Return 3.1
            Case ClasseCLS.c_60_75
                Return 2.9
            Case ClasseCLS.c_70_85
                Return 2.7
            Case ClasseCLS.c_80_95
                Return 2.6
            Case ClasseCLS.c_90_105
                Return 2.6
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Example: fck 600 gives 1.4 + 23.4*0.3^4 = 1.59. At fck 900 the result is exactly 1.4, the
    ''' table value for the top classes.
    ''' </summary>
    Public Function ClsEspn(ByVal fck As Double) As Double
        ' Just above 500 the formula gives 1.4 + 23.4*0.4^4 = 2.00, meeting this branch; fck 550
        ' gives 1.75, the same as the table.
        If fck <= 500 Then
            Return 2.0
        Else
            Dim fc As Double = fck / 10.0
            ' The bracket uses fck in MPa, not fcm, and the fourth power makes the result rise
            ' again beyond fck 900.
            Return 1.4 + 23.4 * (((90 - fc) / 100) ^ 4)
        End If
    End Function
    ''' <summary>
    ''' Unlike the strain tables, this column holds two decimals for c55/67 and c70/85, so 1.75 and
    ''' 1.45 are not rounding slips.
    ''' </summary>
    Public Function ClsEspn(ByVal pcla As ClasseCLS) As Double
        Select Case pcla
            Case ClasseCLS.c_12_15
                Return 2.0
            Case ClasseCLS.c_16_20
                Return 2.0
            Case ClasseCLS.c_20_25
                Return 2.0
            Case ClasseCLS.c_25_30
                Return 2.0
            Case ClasseCLS.c_30_37
                Return 2.0
            Case ClasseCLS.c_35_45
                Return 2.0
            Case ClasseCLS.c_40_50
                Return 2.0
            Case ClasseCLS.c_45_55
                Return 2.0
            Case ClasseCLS.c_50_60
                Return 2.0
            Case ClasseCLS.c_55_67
                Return 1.75
            Case ClasseCLS.c_60_75
                Return 1.6
            Case ClasseCLS.c_70_85
                Return 1.45
            Case ClasseCLS.c_80_95
                Return 1.4
            Case ClasseCLS.c_90_105
                Return 1.4
            Case Else
                ' As in every table here, 0 is returned for Personalizzato and for undefined
                ' values, which is never a valid exponent.
                Return 0
        End Select
    End Function

End Module
