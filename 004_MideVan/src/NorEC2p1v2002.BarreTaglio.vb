' Checks whether reinforcing-bar strength and elongation values meet the limits of a bar class,
' and computes shear capacities of members with and without shear reinforcement. The shear
' functions share two private helpers for the strength-reduction factor and the compression
' factor. TagNoArmVrdc rescales its inputs internally, while TagArmVrd and TagArmAswMax use fck
' directly for fcd and rescale it only inside TagArmVrdNu.
Partial Public Module NorEC2p1v2002
    <Serializable()>
    Public Enum ClasseBar
        Personalizzato = 0
        A = 1
        B = 2
        C = 3
    End Enum

    Public Function BarFykAdatto(ByVal fyk As Double) As Boolean
        ' Both bounds are inclusive, so 400 and 600 pass.
        If fyk >= 400 And fyk <= 600 Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function BarFykAdatto(ByVal fyk As Double, ByVal ftk As Double, ByVal pcla As ClasseBar) As Boolean
        ' A non-positive fyk returns False before the division that would otherwise divide by zero
        ' or flip the sign of the ratio.
        If fyk <= 0 Then Return False
        Dim rapp As Double = ftk / fyk
        ' Personalizzato has no case, so it always falls through to False. For example, fyk 450
        ' and ftk 500 give a ratio of 1.111, which passes A and B but fails C.
        Select Case pcla
            Case ClasseBar.A
                If rapp >= 1.05 Then Return True
            Case ClasseBar.B
                If rapp >= 1.08 Then Return True
            Case ClasseBar.C
                If rapp >= 1.15 And rapp <= 1.35 Then Return True
        End Select
        Return False
    End Function
    Public Function BarEpsukAdatto(ByVal epsuk As Double, ByVal pcla As ClasseBar) As Boolean
        ' As above, Personalizzato and any unlisted value return False.
        Select Case pcla
            Case ClasseBar.A
                If epsuk >= 25 Then Return True
            Case ClasseBar.B
                If epsuk >= 50 Then Return True
            Case ClasseBar.C
                If epsuk >= 75 Then Return True
        End Select
        Return False
    End Function

#Region "Verifiche Taglio"

    Public Function TagNoArmVrdc(ByVal fck As Double, ByVal gammac As Double, ByVal Asl As Double, ByVal bw As Double, ByVal d As Double, Optional ByVal scp As Double = 0) As Double
        Dim ris As Double
        ' Inputs are rescaled by 0.1, 10 and 100 before the formula, and the result is scaled back
        ' by 0.1 on return.
        fck *= 0.1
        scp *= 0.1
        d *= 10.0
        bw *= 10.0
        Asl *= 100.0
        Dim CRdc As Double
        Dim fcd As Double = fck / gammac
        ' k is capped at 2. For example, an internal d of 500 gives 1 + sqrt(0.4) ≈ 1.632.
        Dim k As Double = Math.Min(1 + Math.Sqrt(200 / d), 2.0)
        Dim rol As Double = Math.Min(Asl / (bw * d), 0.02)
        ' The axial stress is capped at 0.2·fcd, and fcd here is built from the rescaled fck.
        scp = Math.Min(scp, 0.2 * fcd)
        CRdc = 0.18 / gammac
        Dim vin As Double = 0.035 * (k ^ 1.5) * Math.Sqrt(fck)
        ris = (CRdc * k * ((100 * rol * fck) ^ (1 / 3)) + 0.15 * scp) * bw * d
        ' The capacity is the larger of the reinforcement-based term and the minimum term vin.
        ' Both terms include the same axial-stress contribution.
        ris = Math.Max(ris, (vin + 0.15 * scp) * bw * d)
        Return ris * 0.1
    End Function

    Public Function TagArmVrd(ByVal fck As Double, ByVal gammac As Double, ByVal fywk As Double, ByVal gammas As Double, ByVal Asw As Double, ByVal s As Double, ByVal bw As Double, ByVal z As Double, Optional ByVal alpha As Double = 90, Optional ByVal teta As Double = 45, Optional ByVal scp As Double = 0) As Double
        Dim ris1, ris2 As Double
        Dim ang As Double = teta * Math.PI / 180.0
        ' Despite its name, ctet holds tan(teta), and cabrtet holds cot(teta).
        Dim ctet As Double = Math.Tan(ang)
        Dim cabrtet As Double = 1.0 / ctet
        Dim fcd As Double = fck / gammac
        Dim fywd As Double = fywk / gammas
        Dim nu1 As Double = TagArmVrdNu(fck)
        Dim alpcw As Double = TagArmVrdAlphac(fcd, scp)
        ris1 = 0.0
        ris2 = 0.0
        If alpha = 90 Then
            ris1 = (Asw / s) * z * fywd * cabrtet
            ris2 = (alpcw * bw * z * nu1 * fcd) / (cabrtet + ctet)
        Else
            Dim angalp As Double = alpha * Math.PI / 180.0
            Dim calp As Double = 1.0 / Math.Tan(angalp)
            Dim senalp As Double = Math.Sin(angalp)
            ris1 = (Asw / s) * z * fywd * (cabrtet + calp) * senalp
            ris2 = (alpcw * bw * z * nu1 * fcd * (cabrtet + calp)) / (1 + cabrtet * cabrtet)
        End If
        ' The result is the smaller of the stirrup-yield capacity ris1 and the strut-crushing
        ' capacity ris2.
        Return Math.Min(ris1, ris2)
    End Function

    Public Function TagArmAswMax(ByVal fck As Double, ByVal gammac As Double, ByVal fywk As Double, ByVal gammas As Double, ByVal s As Double, ByVal bw As Double, Optional ByVal alpha As Double = 90, Optional ByVal scp As Double = 0) As Double
        Dim fcd As Double = fck / gammac
        Dim fywd As Double = fywk / gammas
        Dim nu1 As Double = TagArmVrdNu(fck)
        Dim alpcw As Double = TagArmVrdAlphac(fcd, scp)
        If alpha = 90 Then
            Return 0.5 * alpcw * nu1 * fcd * bw * s / fywd
        Else
            Dim alp As Double = alpha * Math.PI / 180.0
            Dim calp As Double = Math.Cos(alp)
            Dim senalp As Double = Math.Sin(alp)
            Return (0.5 * alpcw * nu1 * fcd * senalp / (1 - calp)) * (bw * s / fywd)
        End If
    End Function

    ''' <summary>
    ''' At teta 45 and alpha 90, cot(alpha) is effectively zero, so the result is about 0.5·|Ved|.
    ''' </summary>
    Public Function TagArmDeltaFtd(ByVal Ved As Double, Optional ByVal alpha As Double = 90, Optional ByVal teta As Double = 45) As Double
        Dim alp As Double = teta * Math.PI / 180.0
        Dim cotteta As Double = 1.0 / Math.Tan(alp)
        Dim cotalp As Double = 1.0 / Math.Tan(alpha * Math.PI / 180.0)
        Return 0.5 * Math.Abs(Ved) * (cotteta - cotalp)
    End Function

    Private Function TagArmVrdNu(ByVal fck As Double) As Double
        ' fck is rescaled here, so for fck 300 the result is 0.6·(1 − 30/250) = 0.528.
        fck *= 0.1
        Return 0.6 * (1 - (fck / 250.0))
    End Function
    Private Function TagArmVrdAlphac(ByVal fcd As Double, ByVal scp As Double) As Double
        Dim ris As Double = 1.0
        ' Each piece meets the next at 0.25·fcd and 0.5·fcd, where the value is 1.25, and it falls
        ' to 0 at fcd. A non-positive scp, or one above fcd, keeps the value at 1.0.
        If scp > 0 Then
            If scp <= 0.25 * fcd Then
                ris = 1 + (scp / fcd)
            ElseIf scp <= 0.5 * fcd Then
                ris = 1.25
            ElseIf scp <= fcd Then
                ris = 2.5 * (1 - (scp / fcd))
            End If
        End If
        Return ris
    End Function

#End Region

End Module
