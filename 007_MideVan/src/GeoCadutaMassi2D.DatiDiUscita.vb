Option Strict On
Option Explicit On

Imports System.Collections.Generic

' 2D counterparts of the exit-data and stop routines of GeoCadutaMassi3D (GeoCadutaMassi3D.DatiDiUscita.vb),
' written for the segment profile and the segment barriers of GeoCadutaMassi2D. The contact
' frame of a segment is its direction and the left normal (Ruotato90a); face +1 is the side the
' normal points to, as returned by FacciaSegmento and DatiBarriera.Faccia.
Partial Public NotInheritable Class GeoCadutaMassi2D

    ''' <summary>
    ''' Fills in the exit data of the last event in place (velocity, motion type, restitution and
    ''' friction parameters, energy). de must not be empty.
    ''' </summary>
    Private Shared Sub CalcolaDatiDiUscita(ByVal dm As DatiMasso, ByVal de As IList(Of DatiEvento), ByVal ter As IList(Of DatiTerreno), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo)
        Dim e0 As DatiEvento = Nothing
        If de.Count > 1 Then e0 = de(de.Count - 2)
        Dim e1 As DatiEvento = de(de.Count - 1)

        ' A lone starting event with no contact is tested for contact from its own point.
        If e1.Tipo = TipoEvento.Nulla AndAlso e0 Is Nothing Then
            Dim t As TipoEvento = TipoEvento.Nulla, ii As Integer = -1, fi As Integer = 0
            Dim pt As G2dPunto = e1.Punto
            CalcolaSeRimbalza(e1.Punto, e1.Velocita0, dpr, -1, bar, -1, t, ii, fi, pt, opz)
            If t <> TipoEvento.Nulla Then
                e1.Punto = pt
                e1.Tipo = t
                e1.Indice = ii
                e1.Faccia = fi
            End If
        End If

        If e1.Tipo = TipoEvento.Profilo Then
            Dim kt As Double = 0, kn As Double = 0, sr As Double = 0
            Dim ite As Integer = dpr.Terreno(e1.Indice)
            CalcolaRtRnTerreno(dm, ter(ite), kt, kn, sr, opz)
            e1.Velocita1 = CalcolaVelocitaDiUscita(dm, e1.Velocita0, dpr(e1.Indice), dpr(e1.Indice + 1), e1.Faccia, kt, kn, sr, opz)
            e1.ParamRt = kt
            e1.ParamRn = kn
            e1.ParamSr = sr
            e1.Velocita1 = CorreggiVelocitaDiUscita(e1, dpr, opz)
            e1.Moto1 = CalcolaTipoMoto(dm, de, dpr, bar, opz)
            If e0 IsNot Nothing AndAlso e0.Moto1 = TipoMoto.Scivolamento AndAlso e1.Moto1 = TipoMoto.Scivolamento Then
                e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
                e1.Velocita1 = e1.Velocita0
            End If
            Dim dd As Double = 0
            CalcolaDeltaTerreno(dm, ter(ite), dd, opz)
            e1.ParamDelta1 = dd
        ElseIf e1.Tipo = TipoEvento.Barriera Then
            Dim dsel As Double = 0, dmel As Double = 0
            CalcolaSelMelBarriera(dm, bar(e1.Indice), e1.Punto, dsel, dmel)
            If e0 IsNot Nothing AndAlso e0.Moto1 = TipoMoto.Volo AndAlso e1.EnergiaTr0 > dmel Then
                ' A block in flight with more energy than the barrier absorbs passes through and
                ' keeps flying with the remaining energy.
                e1.Moto1 = TipoMoto.Volo
                e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
                e1.ParamDelta1 = 0
                e1.Velocita1 = dm.VelocitaTraslazionale(e1.EnergiaTr0 - dmel, e1.Velocita0)
            Else
                Dim kt As Double = 0, kn As Double = 0
                CalcolaRtRnBarriera(dm, bar(e1.Indice), ter, kt, kn, opz)
                e1.Velocita1 = CalcolaVelocitaDiUscita(dm, e1.Velocita0, bar(e1.Indice).Punto0, bar(e1.Indice).Punto1, e1.Faccia, kt, kn, 0, opz)
                e1.ParamRt = kt
                e1.ParamRn = kn
                e1.ParamSr = 0
                e1.Moto1 = CalcolaTipoMoto(dm, de, dpr, bar, opz)
                If e0 IsNot Nothing AndAlso e0.Moto1 = TipoMoto.Scivolamento AndAlso e1.Moto1 = TipoMoto.Scivolamento Then
                    e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
                    e1.Velocita1 = e1.Velocita0
                End If
                Dim dd As Double = 0
                CalcolaDeltaBarriera(dm, bar(e1.Indice), ter, dd, opz)
                e1.ParamDelta1 = dd
            End If
        ElseIf e1.Tipo = TipoEvento.Limiti Then
            e1.Moto1 = TipoMoto.Nullo
            e1.ParamRt = 0 : e1.ParamRn = 0 : e1.ParamSr = 0
            e1.ParamDelta1 = 0
            e1.Velocita1 = G2dVettore.Zero
        Else
            e1.Moto1 = TipoMoto.Volo
            e1.ParamRt = 1 : e1.ParamRn = 1 : e1.ParamSr = 0
            e1.ParamDelta1 = 0
            e1.Velocita1 = e1.Velocita0
        End If
        e1.EnergiaTr1 = dm.EnergiaCineticaTraslazionale(e1.Velocita1)
    End Sub

    ''' <summary>
    ''' Restitution coefficients of a terrain, scattered by Dev × Deviazione (Fisso) or by a Gaussian
    ''' sample (Aleatorio) and clamped to 0..1; roughness sr scattered within 0..sr.
    ''' </summary>
    Private Shared Sub CalcolaRtRnTerreno(ByVal dm As DatiMasso, ByVal tte As DatiTerreno, ByRef kt As Double, ByRef kn As Double, ByRef sr As Double, ByVal opz As OpzioniCalcolo)
        kt = tte.Rt + Scarto(dm, opz.ScartoRtTerreno, tte.DevRt, opz)
        kt = Math.Max(0, Math.Min(1, kt))
        kn = tte.Rn + Scarto(dm, opz.ScartoRnTerreno, tte.DevRn, opz)
        kn = Math.Max(0, Math.Min(1, kn))
        sr = tte.Sr
        If sr > 0 AndAlso opz.ScartoSrTerreno <> TipoScarto.Nullo Then
            Dim ssr As Double = 0
            If opz.ScartoSrTerreno = TipoScarto.Fisso Then
                ssr = 0.5 * sr * (1 + dm.Deviazione)
            ElseIf opz.ScartoSrTerreno = TipoScarto.Aleatorio Then
                ssr = opz.CasualeUniforme() * sr
            End If
            If Not Double.IsNaN(ssr) AndAlso ssr >= 0 AndAlso ssr <= sr Then sr = ssr
        End If
    End Sub

    Private Shared Function Scarto(ByVal dm As DatiMasso, ByVal ts As TipoScarto, ByVal dev As Double, ByVal opz As OpzioniCalcolo) As Double
        Dim dv As Double = 0
        If ts = TipoScarto.Fisso Then
            dv = dm.Deviazione * dev
        ElseIf ts = TipoScarto.Aleatorio Then
            dv = opz.CasualeGauss() * dev
        End If
        If Double.IsNaN(dv) Then dv = 0
        Return dv
    End Function

    ''' <summary>Friction angle (degrees) of a terrain, scattered and kept within 0..90.</summary>
    Private Shared Sub CalcolaDeltaTerreno(ByVal dm As DatiMasso, ByVal tte As DatiTerreno, ByRef delta As Double, ByVal opz As OpzioniCalcolo)
        delta = tte.Delta + Scarto(dm, opz.ScartoDeltaTerreno, tte.DevDelta, opz)
        delta = Math.Max(0, Math.Min(90, delta))
    End Sub

    Private Shared Sub CalcolaRtRnBarriera(ByVal dm As DatiMasso, ByVal bar As DatiBarriera, ByVal ter As IList(Of DatiTerreno), ByRef kt As Double, ByRef kn As Double, ByVal opz As OpzioniCalcolo)
        Dim sr As Double = 0
        Select Case bar.Tipologia.Tipo
            Case TipoBarriera.Terreno
                CalcolaRtRnTerreno(dm, ter(bar.Tipologia.TipoTerreno), kt, kn, sr, opz)
            Case TipoBarriera.Elastica
                CalcolaRtRnTerreno(dm, DatiTerreno.Elastico, kt, kn, sr, opz)
            Case TipoBarriera.Anelastica
                CalcolaRtRnTerreno(dm, DatiTerreno.Anelastico, kt, kn, sr, opz)
            Case Else
                kt = 1 : kn = 1
        End Select
    End Sub

    Private Shared Sub CalcolaDeltaBarriera(ByVal dm As DatiMasso, ByVal bar As DatiBarriera, ByVal ter As IList(Of DatiTerreno), ByRef delta As Double, ByVal opz As OpzioniCalcolo)
        Select Case bar.Tipologia.Tipo
            Case TipoBarriera.Terreno
                CalcolaDeltaTerreno(dm, ter(bar.Tipologia.TipoTerreno), delta, opz)
            Case TipoBarriera.Anelastica
                delta = Double.PositiveInfinity
            Case Else
                delta = 0
        End Select
    End Sub

    ''' <summary>
    ''' Service (Sel) and maximum (Mel) energy of a barrier at the impact point. In the top zone
    ''' (block top between ZonaSup and the full height) both are scaled linearly from CoeSup0 to
    ''' CoeSup1; above the barrier they are zero.
    ''' </summary>
    Private Shared Sub CalcolaSelMelBarriera(ByVal dm As DatiMasso, ByVal bar As DatiBarriera, ByVal p As G2dPunto, ByRef bsel As Double, ByRef bmel As Double)
        If bar.Tipologia.Tipo = TipoBarriera.Nullo Then
            bsel = 0 : bmel = 0
            Return
        End If
        bsel = bar.Tipologia.Sel
        bmel = bar.Tipologia.Mel
        Dim k As Double = 1
        If bar.Tipologia.ZonaSup > 0 AndAlso bar.Tipologia.ZonaSup < 1 Then
            Dim hb As Double, db As Double
            If bar.AltezzaImpatto(p, hb, db) Then
                Dim s As Double = hb + db, ss As Double = s * bar.Tipologia.ZonaSup, slm As Double = hb + 0.5 * dm.Diametro
                If slm >= ss AndAlso slm <= s AndAlso s > ss Then
                    k = bar.Tipologia.CoeSup0 + (bar.Tipologia.CoeSup1 - bar.Tipologia.CoeSup0) * (slm - ss) / (s - ss)
                ElseIf slm > s Then
                    k = 0
                End If
            End If
        End If
        bsel *= k
        bmel *= k
    End Sub

    ''' <summary>
    ''' Exit velocity after an impact on segment p0-p1 from face ifs: when approaching, the
    ''' tangential part is scaled by kt and the normal part reversed and scaled by kn (kn further
    ''' reduced with speed and mass when enabled). Roughness sr tilts the contact line by
    ''' atan(sr / radius) against the motion; sr is set to 0 when not applied.
    ''' </summary>
    Private Shared Function CalcolaVelocitaDiUscita(ByVal dm As DatiMasso, ByVal vi As G2dVettore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ifs As Integer, ByRef kt As Double, ByRef kn As Double, ByRef sr As Double, ByVal opz As OpzioniCalcolo) As G2dVettore
        Dim vs As New G2dVettore(p0, p1)
        vs.Versore()
        Dim vn As G2dVettore = vs.Ruotato90a
        Dim vin As Double = vi * vn
        Dim vi_t As G2dVettore = vi - vin * vn
        If vi_t.Modulo > opz.Precisione * opz.Precisione Then vi_t.Versore() Else vi_t = vs
        Dim vit As Double = vi * vi_t
        Dim avvicina As Boolean = (ifs > 0 AndAlso vin < 0) OrElse (ifs < 0 AndAlso vin > 0)
        If sr > opz.Precisione AndAlso dm.Diametro > opz.Precisione AndAlso avvicina Then
            Dim a As Double = Math.Atan(sr / (0.5 * dm.Diametro))
            Dim c As Double = Math.Cos(a), s As Double = Math.Sin(a)
            If ifs < 0 Then s = -s
            Dim t2 As G2dVettore = c * vi_t + s * vn
            Dim n2 As G2dVettore = c * vn - s * vi_t
            vi_t = t2 : vn = n2
            vit = vi * vi_t : vin = vi * vn
        Else
            sr = 0
        End If
        If opz.ScalaRnPerV AndAlso opz.ScalaRnPerVCoef > opz.Precisione Then
            kn *= 1 / Math.Sqrt(1 + Math.Pow(vin / opz.ScalaRnPerVCoef, 2))
        End If
        If opz.ScalaRnPerM AndAlso opz.ScalaRnPerMCoef > opz.Precisione Then
            kn *= 1 / Math.Sqrt(1 + Math.Pow(dm.Massa / opz.ScalaRnPerMCoef, 2))
        End If
        Dim vrot As Double, vnor As Double
        If ifs = 0 OrElse avvicina Then
            vrot = vit * kt
            vnor = -vin * kn
        Else
            vrot = vit
            vnor = 0
        End If
        Return vrot * vi_t + vnor * vn
    End Function

    ''' <summary>
    ''' Profile impacts at a vertex: when the exit velocity enters the adjacent segment, it is
    ''' turned along that segment (same speed, same sense along it).
    ''' </summary>
    Private Shared Function CorreggiVelocitaDiUscita(ByVal e1 As DatiEvento, ByVal dpr As DatiProfilo, ByVal opz As OpzioniCalcolo) As G2dVettore
        If e1.Tipo <> TipoEvento.Profilo Then Return e1.Velocita1
        For iv As Integer = 0 To 1
            Dim iad As Integer = dpr.DatiAdiacenza(e1.Indice, iv)
            If iad < 0 Then Continue For
            Dim pv As G2dPunto = If(iv = 0, dpr(e1.Indice), dpr(e1.Indice + 1))
            If G2d.DistanzaPuntoPunto(e1.Punto, pv) > opz.Precisione Then Continue For
            Dim va As New G2dVettore(dpr(iad), dpr(iad + 1))
            va.Versore()
            Dim vna As G2dVettore = va.Ruotato90a
            Dim vol As Double = e1.Velocita1 * vna
            If (vol < 0 AndAlso e1.Faccia > 0) OrElse (vol > 0 AndAlso e1.Faccia < 0) Then
                Dim vm As Double = e1.Velocita1.Modulo
                Dim sgn As Double = If(e1.Velocita1 * va < 0, -1.0, 1.0)
                Return (sgn * vm) * va
            End If
        Next
        Return e1.Velocita1
    End Function

    Private Shared Function CalcolaTipoMoto(ByVal dm As DatiMasso, ByVal de As IList(Of DatiEvento), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo) As TipoMoto
        Dim e0 As DatiEvento = Nothing
        If de.Count > 1 Then e0 = de(de.Count - 2)
        Dim e1 As DatiEvento = de(de.Count - 1)
        If e1.Tipo = TipoEvento.Profilo OrElse e1.Tipo = TipoEvento.Barriera Then
            If e1.Velocita1.u = 0 AndAlso e1.Velocita1.v = 0 Then
                If Not CalcolaSeRiparte(de, dpr, bar, opz) Then Return TipoMoto.Nullo
                Return TipoMoto.Scivolamento
            End If
            If e0 IsNot Nothing Then
                If opz.ScivolaTmin.HasValue AndAlso e1.Tempo - e0.Tempo <= opz.ScivolaTmin.Value Then Return TipoMoto.Scivolamento
                If opz.ScivolaSmin.HasValue AndAlso G2d.DistanzaPuntoPunto(e1.Punto, e0.Punto) <= opz.ScivolaSmin.Value * dm.Diametro Then Return TipoMoto.Scivolamento
            End If
            If opz.ScivolaVmin.HasValue Then
                Dim vl As G2dVettore
                If e1.Tipo = TipoEvento.Profilo Then
                    vl = dpr.Locale(e1.Indice, e1.Velocita1)
                Else
                    vl = bar(e1.Indice).Locale(e1.Velocita1)
                End If
                If Math.Abs(vl.u) >= opz.Precisione AndAlso Math.Abs(vl.v) <= opz.ScivolaVmin.Value Then Return TipoMoto.Scivolamento
            End If
            Return TipoMoto.Volo
        ElseIf e1.Tipo = TipoEvento.Limiti Then
            Return TipoMoto.Nullo
        End If
        Return TipoMoto.Volo
    End Function

    ''' <summary>
    ''' Stop test after the last event: event and time caps, low speed or energy on a contact
    ''' without restart, leaving the limits, or trapping in a hollow.
    ''' </summary>
    Private Shared Function CalcolaSeFerma(ByVal de As IList(Of DatiEvento), ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo) As TipoArresto
        Dim e1 As DatiEvento = de(de.Count - 1)
        If de.Count >= opz.MaxEventi Then Return TipoArresto.EventiMax
        If e1.Tempo >= opz.MaxTempo Then Return TipoArresto.TempoMax
        If e1.Tipo = TipoEvento.Profilo OrElse e1.Tipo = TipoEvento.Barriera Then
            If e1.Velocita1.Modulo <= opz.VelocitaArresto AndAlso Not CalcolaSeRiparte(de, dpr, bar, opz) Then Return TipoArresto.VelocitaMin
            If e1.EnergiaTr1 <= opz.EnergiaArresto AndAlso Not CalcolaSeRiparte(de, dpr, bar, opz) Then Return TipoArresto.EnergiaMin
        ElseIf e1.Tipo = TipoEvento.Limiti Then
            Return TipoArresto.OltreLimiti
        End If
        If CalcolaSeBuca(de, opz) Then Return TipoArresto.Buca
        Return TipoArresto.Nullo
    End Function

End Class
