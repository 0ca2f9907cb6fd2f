' Builds the verification actions on the retaining wall for the selected design method, then
' derives their resultant and the contact pressure under the base. CalcolaVerAzioni resets the
' maximum modulus and dispatches to one of four method routines. That routine copies the computed
' thrusts (the Ris* fields of m_r) into the Ver* fields, adding that method's factors and seismic
' terms. CalcolaVerAzioni then moves each application point onto the face or base it acts on, sums
' everything into VerRt, and fills VerPt and VerMm. The Ris* values must already be computed
' before this runs.
Imports MideVan.Geotecnica
Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello
#Region "Variabili membro"
#End Region
#Region "Metodi Privati"

    ''' <summary>
    ''' Runs the method routine first, because every later step reads the Ver* vectors it writes.
    ''' </summary>
    Private Sub CalcolaVerAzioni()

        ' The maximum scan at the end starts from 0, so VerMm stays 0 when every modulus is zero
        ' or negative.
        m_r.VerMm = 0
        ' A Metodo outside these four runs no routine, and the Ver* fields keep whatever they held
        ' before.
        Select Case m_d.Metodo
            Case ModMetodo.DMLLPP13mar88 : CalcolaVerAzioniMet0()
            Case ModMetodo.En1997p1 : CalcolaVerAzioniMet1()
            Case ModMetodo.Opcm3274 : CalcolaVerAzioniMet2()
            Case ModMetodo.En1998p5 : CalcolaVerAzioniMet3()
        End Select

        Dim i As Integer
        ' One intersection buffer is reused and emptied before each test, so Punto(0) always comes
        ' from the current line of action.
        Dim incinterseca = New G2dInsPunti
        ' Upslope actions are slid along their own line of action to the first crossing with the
        ' upslope face. With no crossing, the point set by the method routine is kept.
        Dim pl As G2dPolilinea = m_d.Muro.ParamentoMonte
        'calcolo punto trasl_monte e reagente in modo che coincidano
        If pl.Interseca(m_r.VerTsa.Punto, m_r.VerTsa.Vettore, incinterseca, False) > 0 Then
            m_r.VerTsa = New G2dVettApp(incinterseca.Punto(0), m_r.VerTsa.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerAsa.Punto, m_r.VerAsa.Vettore, incinterseca, False) > 0 Then
            m_r.VerAsa = New G2dVettApp(incinterseca.Punto(0), m_r.VerAsa.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerTda.Punto, m_r.VerTda.Vettore, incinterseca, False) > 0 Then
            m_r.VerTda = New G2dVettApp(incinterseca.Punto(0), m_r.VerTda.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerAda.Punto, m_r.VerAda.Vettore, incinterseca, False) > 0 Then
            m_r.VerAda = New G2dVettApp(incinterseca.Punto(0), m_r.VerAda.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerCsm.Punto, m_r.VerCsm.Vettore, incinterseca, False) > 0 Then
            m_r.VerCsm = New G2dVettApp(incinterseca.Punto(0), m_r.VerCsm.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerPpm.Punto, m_r.VerPpm.Vettore, incinterseca, False) > 0 Then
            m_r.VerPpm = New G2dVettApp(incinterseca.Punto(0), m_r.VerPpm.Vettore)
        End If
        ' The passive and downslope actions are moved onto the downslope face in the same way.
        pl = m_d.Muro.ParamentoValle
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerTsp.Punto, m_r.VerTsp.Vettore, incinterseca, False) > 0 Then
            m_r.VerTsp = New G2dVettApp(incinterseca.Punto(0), m_r.VerTsp.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerAsp.Punto, m_r.VerAsp.Vettore, incinterseca, False) > 0 Then
            m_r.VerAsp = New G2dVettApp(incinterseca.Punto(0), m_r.VerAsp.Vettore)
        End If
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerPpv.Punto, m_r.VerPpv.Vettore, incinterseca, False) > 0 Then
            m_r.VerPpv = New G2dVettApp(incinterseca.Punto(0), m_r.VerPpv.Vettore)
        End If

        ' Two-point polyline spanning the base from the downslope to the upslope lower corner,
        ' used to place VerSsi on the foundation plane.
        pl = New G2dPolilinea
        pl.Aggiungi(m_d.Muro.PuntoInferioreValle)
        pl.Aggiungi(m_d.Muro.PuntoInferioreMonte)
        incinterseca.Svuota()
        If pl.Interseca(m_r.VerSsi.Punto, m_r.VerSsi.Vettore, incinterseca, False) > 0 Then
            m_r.VerSsi = New G2dVettApp(incinterseca.Punto(0), m_r.VerSsi.Vettore)
        End If

        Dim d0 As Double, f0 As Double, d1 As Double, d2 As Double
        Dim dist1 As Double = 0, sig1 As Double = 0, dist2 As Double = 0, sig2 As Double = 0
        Dim arrvettsig() As G2dVettApp

        'base di riferimento della risultante= centro base inferiore
        'calcolo risultante
        m_r.VerRt = New G2dVettApp(m_d.Muro.PuntoInferioreValle, G2dVettore.Zero)
        ' Each call folds one more action into the running sum, starting from a zero vector at the
        ' downslope lower corner and passing the base segment as reference. VerMs and VerMd are
        ' never moved and stay at the barycentre.
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerMs, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerMd, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerTsa, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerAsa, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerTda, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerAda, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerCsm, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerTsp, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerAsp, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerPpm, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerPpv, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        m_r.VerRt = G2d.Risultante(m_r.VerRt, m_r.VerSsi, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreMonte)
        'Inversione della risultante
        m_r.VerRt = m_r.VerRt.Invertito

        Dim pc = m_d.Muro.PuntoMedioBaseInf
        d2 = m_d.LarghezzaRif
        d1 = m_d.Muro.BaseInf
        ' VerRt was reversed just above, so negating it again gives the vertical load and the
        ' moment of the summed actions about the base midpoint.
        d0 = -m_r.VerRt.v
        f0 = -m_r.VerRt.Momento(pc)

        ' When the routine returns False, no pressure diagram is produced and VerPt becomes an
        ' empty array.
        If Sdc.CalcolaSigmaSezRettaParz(d2, d1, d0, f0, dist1, sig1, dist2, sig2) Then
            ReDim arrvettsig(m_r.GmApbm.Numero - 1)
            m_r.VerPt = arrvettsig
            For i = 0 To m_r.GmApbm.Numero - 1
                Dim distvert As Double
                ' Pressure is linear between x = pc.x - dist2 (value sig2) and x = pc.x - dist1
                ' (value sig1), and zero outside that range. Example: pc.x = 0, dist2 = 1, dist1 =
                ' -1, sig2 = 100, sig1 = 50 and x = 0 give 100 + 1 * (-50) / 2 = 75.
                If (m_r.GmApbm.Vettore(i).x <= pc.x - dist2) Or (m_r.GmApbm.Vettore(i).x >= pc.x - dist1) Then
                    distvert = 0
                Else
                    distvert = sig2 + (m_r.GmApbm.Vettore(i).x - (pc.x - dist2)) * (sig1 - sig2) / (dist2 - dist1)
                End If
                m_r.VerPt(i) = m_r.GmApbm.Vettore(i)
                ' Each VerPt entry keeps the position and direction of the matching GmApbm vector,
                ' with the pressure stored as a negative modulus.
                m_r.VerPt(i).Modulo = -distvert
            Next
        Else
            ReDim arrvettsig(-1)
            m_r.VerPt = arrvettsig
        End If


        'calcolo modulo massimo pressione
        If m_r.VerTsa.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerTsa.Modulo
        ' VerMm ends as the largest modulus among all actions, including the resultant.
        If m_r.VerAsa.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerAsa.Modulo
        If m_r.VerTda.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerTda.Modulo
        If m_r.VerAda.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerAda.Modulo
        If m_r.VerCsm.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerCsm.Modulo
        If m_r.VerTsp.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerTsp.Modulo
        If m_r.VerAsp.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerAsp.Modulo
        If m_r.VerPpm.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerPpm.Modulo
        If m_r.VerPpv.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerPpv.Modulo
        If m_r.VerSsi.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerSsi.Modulo
        If m_r.VerMs.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerMs.Modulo
        If m_r.VerMd.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerMd.Modulo
        If m_r.VerRt.Modulo > m_r.VerMm Then m_r.VerMm = m_r.VerRt.Modulo

    End Sub

    Private Sub CalcolaVerAzioniMet0()

        m_r.VerTsa = m_r.RisTsa.Clone
        m_r.VerAsa = m_r.RisAsa.Clone

        Dim pc As G2dPunto

        'posizione trasl_monte
        If m_d.DatiDM88.CoeIntSism > 0 Then
            ' With a positive seismic coefficient, only the increment of the dynamic thrust over
            ' the static one is kept.
            Dim vett As G2dVettApp
            vett = m_r.RisTda.Clone
            vett.Modulo -= m_r.RisTsa.Modulo
            m_r.VerTda = vett
            ' The increment is placed at fraction 0.667 between the lower and upper upslope
            ' points. This fixes its line of action before it is projected onto the face.
            pc = G2d.PuntoMedio(m_d.Muro.PuntoInferioreMonte, m_d.Muro.PuntoSuperioreMonte, 0.667)
            m_r.VerTda = New G2dVettApp(pc, m_r.VerTda.Vettore)
        Else
            ' Without seismic action both dynamic terms are zero, so they add nothing to the
            ' resultant.
            m_r.VerTda = G2dVettApp.Zero
        End If
        m_r.VerAda = G2dVettApp.Zero

        m_r.VerCsm = m_r.RisCsm.Clone
        m_r.VerTsp = m_r.RisTsp.Clone
        ' Only this method builds the passive thrust from the clone together with PercMaxKp.
        m_r.VerTsp = New G2dVettApp(m_r.VerTsp, m_d.DatiDM88.PercMaxKp)
        m_r.VerAsp = m_r.RisAsp.Clone
        m_r.VerPpm = m_r.RisPpm.Clone
        m_r.VerPpv = m_r.RisPpv.Clone
        m_r.VerSsi = m_r.RisSsi.Clone

        pc = m_d.Muro.Baricentro()
        ' Wall weight for the reference width, applied downward at the barycentre.
        m_r.VerMs = New G2dVettApp(pc, New G2dVettore(0, -1 * m_d.Muro.Peso(m_d.LarghezzaRif)))
        If m_d.DatiDM88.CoeIntSism > 0 Then
            pc = m_d.Muro.Baricentro()
            ' The horizontal inertia force is weight times CoeIntSism, pointing toward negative x.
            ' It has no vertical part.
            m_r.VerMd = New G2dVettApp(pc, New G2dVettore(-1 * m_d.Muro.Peso(m_d.LarghezzaRif) * m_d.DatiDM88.CoeIntSism, 0))
        Else
            m_r.VerMd = G2dVettApp.Zero
        End If

    End Sub

    ''' <summary>
    ''' EN 1997-1 variant with no seismic terms.
    ''' </summary>
    Private Sub CalcolaVerAzioniMet1()

        'calcolo EN1997p1
        m_r.VerTsa = m_r.RisTsa.Clone
        ' Static active actions and VerSsi are built with GammaGs, the surcharge thrust with
        ' GammaQs.
        m_r.VerTsa = New G2dVettApp(m_r.VerTsa, m_d.DatiEC7.GammaGs)
        m_r.VerAsa = m_r.RisAsa.Clone
        m_r.VerAsa = New G2dVettApp(m_r.VerAsa, m_d.DatiEC7.GammaGs)
        m_r.VerTda = G2dVettApp.Zero
        m_r.VerAda = G2dVettApp.Zero

        m_r.VerCsm = m_r.RisCsm.Clone
        m_r.VerCsm = New G2dVettApp(m_r.VerCsm, m_d.DatiEC7.GammaQs)
        m_r.VerTsp = m_r.RisTsp.Clone
        ' Passive actions use 1 / GammaRe, the reciprocal of the resistance factor.
        m_r.VerTsp = New G2dVettApp(m_r.VerTsp, 1 / m_d.DatiEC7.GammaRe)
        m_r.VerAsp = m_r.RisAsp.Clone
        m_r.VerAsp = New G2dVettApp(m_r.VerAsp, 1 / m_d.DatiEC7.GammaRe)
        m_r.VerPpm = m_r.RisPpm.Clone
        m_r.VerPpv = m_r.RisPpv.Clone
        m_r.VerSsi = m_r.RisSsi.Clone
        m_r.VerSsi = New G2dVettApp(m_r.VerSsi, m_d.DatiEC7.GammaGs)

        m_r.VerMs = New G2dVettApp(m_d.Muro.Baricentro, New G2dVettore(0, -1 * m_d.Muro.Peso(m_d.LarghezzaRif)))
        ' No inertia force is applied in this method.
        m_r.VerMd = G2dVettApp.Zero

    End Sub

    ''' <summary>
    ''' Unlike the DM88 routine, the dynamic increment is always computed here, without checking a
    ''' seismic coefficient.
    ''' </summary>
    Private Sub CalcolaVerAzioniMet2()

        m_r.VerTsa = m_r.RisTsa.Clone
        m_r.VerAsa = m_r.RisAsa.Clone
        Dim pc As G2dPunto
        Dim vett = m_r.RisTda.Clone
        vett.Modulo -= m_r.RisTsa.Modulo
        m_r.VerTda = vett
        ' When RuotaPiede is set, the increment keeps the application point of RisTda instead of
        ' mid-height of the upslope face.
        If m_d.Muro.RuotaPiede = False Then
            pc = G2d.PuntoMedio(m_d.Muro.PuntoInferioreMonte, m_d.Muro.PuntoSuperioreMonte, 0.5)
            m_r.VerTda = New G2dVettApp(pc, m_r.VerTda.Vettore)
        End If
        m_r.VerAda = G2dVettApp.Zero
        m_r.VerCsm = m_r.RisCsm.Clone
        m_r.VerTsp = m_r.RisTsp.Clone
        m_r.VerAsp = m_r.RisAsp.Clone
        m_r.VerPpm = m_r.RisPpm.Clone
        m_r.VerPpv = m_r.RisPpv.Clone
        m_r.VerSsi = m_r.RisSsi.Clone

        m_r.VerMs = New G2dVettApp(m_d.Muro.Baricentro, New G2dVettore(0, -1 * m_d.Muro.Peso(m_d.LarghezzaRif)))
        ' The inertia force has a horizontal part of -W·Kh and a vertical part of +W·Kv, with W
        ' the weight for the reference width.
        m_r.VerMd = New G2dVettApp(m_d.Muro.Baricentro, New G2dVettore(-1 * m_d.Muro.Peso(m_d.LarghezzaRif) * m_d.DatiOPCM3274.Kh, m_d.Muro.Peso(m_d.LarghezzaRif) * m_d.DatiOPCM3274.Kv))

    End Sub

    ''' <summary>
    ''' EN 1998-5 variant, which adds a dynamic increment for the water thrust as well as the soil
    ''' one.
    ''' </summary>
    Private Sub CalcolaVerAzioniMet3()

        m_r.VerTsa = m_r.RisTsa.Clone
        m_r.VerAsa = m_r.RisAsa.Clone

        Dim vett = m_r.RisTda.Clone
        vett.Modulo -= m_r.RisTsa.Modulo
        m_r.VerTda = vett
        Dim pc As G2dPunto
        If Not m_d.Muro.RuotaPiede Then
            pc = G2d.PuntoMedio(m_d.Muro.PuntoInferioreMonte, m_d.Muro.PuntoSuperioreMonte, 0.5)
            m_r.VerTda = New G2dVettApp(pc, m_r.VerTda.Vettore)
        End If

        ' The water dynamic term is RisAda minus the static RisAsa modulus.
        vett = m_r.RisAda.Clone
        vett.Modulo -= m_r.RisAsa.Modulo
        m_r.VerAda = vett
        Dim dtest As Double
        ' Height of the first water table above the upslope lower point. Only Falda(0) is
        ' considered, and the placement runs only when that table is active and above that point.
        dtest = m_d.Stratigrafia.FalZ0(0) - m_d.Muro.PuntoInferioreMonte.y
        If m_d.Stratigrafia.Falda(0).Attiva AndAlso dtest > 0 Then
            ' The height becomes a fraction of the face rise, and pc is set at that fraction along
            ' the straight line between the two upslope points. Example: lower y = 0, upper y = 5,
            ' water at 3 gives 0.6, so pc.y = 3.
            dtest = dtest / (m_d.Muro.PuntoSuperioreMonte.y - m_d.Muro.PuntoInferioreMonte.y)
            pc.x = m_d.Muro.PuntoInferioreMonte.x + dtest * (m_d.Muro.PuntoSuperioreMonte.x - m_d.Muro.PuntoInferioreMonte.x)
            pc.y = m_d.Muro.PuntoInferioreMonte.y + dtest * (m_d.Muro.PuntoSuperioreMonte.y - m_d.Muro.PuntoInferioreMonte.y)
            ' The increment then sits at 0.4 of the way from the lower point to the water level.
            ' In the example above that is y = 1.2.
            pc = G2d.PuntoMedio(m_d.Muro.PuntoInferioreMonte, pc, 0.4)
            m_r.VerAda = New G2dVettApp(pc, m_r.VerAda.Vettore)
        End If

        m_r.VerCsm = m_r.RisCsm.Clone
        m_r.VerTsp = m_r.RisTsp.Clone
        m_r.VerAsp = m_r.RisAsp.Clone
        m_r.VerPpm = m_r.RisPpm.Clone
        m_r.VerPpv = m_r.RisPpv.Clone
        m_r.VerSsi = m_r.RisSsi.Clone
        m_r.VerMs = New G2dVettApp(m_d.Muro.Baricentro, New G2dVettore(0, -1 * m_d.Muro.Peso(m_d.LarghezzaRif)))
        m_r.VerMd = New G2dVettApp(m_d.Muro.Baricentro, New G2dVettore(-1 * m_d.Muro.Peso(m_d.LarghezzaRif) * m_d.DatiEC8.Kh, m_d.Muro.Peso(m_d.LarghezzaRif) * m_d.DatiEC8.Kv))

    End Sub

#End Region
End Class
