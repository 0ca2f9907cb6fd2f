Option Explicit On
Option Strict On

<Serializable()> _
Partial Public NotInheritable Class GeoCadutaMassi2D
    Private m_ter As List(Of DatiTerreno)
    Private m_bar As List(Of DatiBarriera)
    Private m_pud As List(Of DatiPuntoDisgaggio)
    Private m_dpr As DatiProfilo
    Private m_opz As OpzioniCalcolo
#Region "Funzioni Statiche"
    ''' <summary>
    ''' Values without a case give an empty string.
    ''' </summary>
    Public Shared Function TestoArresto(ta As TipoArresto) As String
        Select Case ta
            Case TipoArresto.Errore
                Return "Errore"
            Case TipoArresto.EnergiaMin
                Return "Energia Min"
            Case TipoArresto.VelocitaMin
                Return "Velocità Min"
            Case TipoArresto.OltreLimiti
                Return "Limiti Area Analisi"
            Case TipoArresto.Buca
                Return "Masso in Buca"
            Case TipoArresto.TempoMax
                Return "Superato Tempo Max"
            Case TipoArresto.EventiMax
                Return "Superato Max Numero Eventi"
            Case Else
                Return String.Empty
        End Select
    End Function
    Public Shared Function TestoEvento(te As TipoEvento) As String
        Select Case te
            Case TipoEvento.Profilo
                Return "Terreno"
            Case TipoEvento.Barriera
                Return "Barriera"
            Case TipoEvento.Limiti
                Return "Limiti Area Analisi"
            Case Else
                Return String.Empty
        End Select
    End Function
    Public Shared Function TestoBarriera(tb As TipoBarriera) As String
        Select Case tb
            Case TipoBarriera.Elastica
                Return "Elastica"
            Case TipoBarriera.Anelastica
                Return "Anelastica"
            Case TipoBarriera.Terreno
                Return "Terreno"
            Case Else
                ' Nullo and any unknown value read as "Disattiva".
                Return "Disattiva"
        End Select
    End Function
    ''' <summary>
    ''' Builds rock im of release point ipud. One Gauss value fr is drawn per rock and stored in
    ''' DatiMasso. With a Fisso scatter the same fr shifts diameter, origin and speed together,
    ''' so those deviations are correlated. Aleatorio draws a fresh value for each.
    ''' </summary>
    Private Shared Sub GeneraMasso(pud As IList(Of DatiPuntoDisgaggio), ipud As Integer, im As Integer, opz As OpzioniCalcolo, ByRef dm As DatiMasso, ByRef p0 As G2dPunto, ByRef v0 As G2dVettore)
        Dim fr As Double
        Dim d As Double
        'Genera Masso
        fr = opz.CasualeGauss
        d = pud(ipud).Masso.Densita
        'Diametro
        Dim dia As Double
        dia = pud(ipud).Masso.Diametro
        If opz.ScartoDiametroMassi = TipoScarto.Fisso Then
            dia += fr * pud(ipud).Masso.DevDiametro
        ElseIf opz.ScartoDiametroMassi = TipoScarto.Aleatorio Then
            dia += (opz.CasualeGauss() * pud(ipud).Masso.DevDiametro)
        End If
        ' A negative draw can push the diameter below zero, so it is floored at 0 and a zero
        ' diameter must be tolerated downstream.
        If dia < 0 Then dia = 0
        'Riassume i dati del masso
        dm = New DatiMasso(pud(ipud).Tipo, ipud, im, d, dia, fr)
        If pud(ipud).Tipo = TipoOrigine.Segmento Then
            Dim v As G2dVettore
            Dim s As Double
            v = New G2dVettore(pud(ipud).Punto0, pud(ipud).Punto1)
            s = 0.5
            If opz.ScartoOrigineMassi = TipoScarto.Aleatorio Then
                s = opz.CasualeUniforme()
            ElseIf opz.ScartoOrigineMassi = TipoScarto.Fisso Then
                s = fr
            ElseIf pud(ipud).NumeroMassi > 1 Then
                ' Without scatter the rocks are spread evenly from Punto0 to Punto1. With
                ' NumeroMassi = 5, im = 0..4 gives s = 0, 0.25, 0.5, 0.75, 1. A single rock
                ' starts at the midpoint.
                s = (im * 1.0) / (pud(ipud).NumeroMassi - 1)
            Else
                s = 0.5
            End If
            p0 = pud(ipud).Punto0 + s * v
        Else
            p0 = pud(ipud).Punto0
        End If
        'Velocità iniziale
        v0 = pud(ipud).Masso.Velocita
        If opz.ScartoVelocitaMassi = TipoScarto.Fisso Then
            ' Fisso scales the whole deviation vector by fr, so both components move in the
            ' same proportion. Aleatorio below perturbs u and v independently.
            v0 += fr * pud(ipud).Masso.DevVelocita
        ElseIf opz.ScartoVelocitaMassi = TipoScarto.Aleatorio Then
            Dim fx As Double
            Dim fy As Double
            fx = opz.CasualeGauss()
            fy = opz.CasualeGauss()
            v0.u += fx * pud(ipud).Masso.DevVelocita.u
            v0.v += fy * pud(ipud).Masso.DevVelocita.v
        End If
    End Sub
    ''' <summary>
    ''' Verifica se il segmento P0->P1 interseca un versante. Restituisce
    ''' il primo segmento intercettato e l'intersezione
    ''' </summary>
    Private Shared Function IntersecaVersante(p0 As G2dPunto, p1 As G2dPunto, dpr As DatiProfilo, ByRef iv As Integer, ByRef pv As G2dPunto, opz As OpzioniCalcolo) As Boolean
        iv = -1 : pv = G2dPunto.Zero
        Dim d As Double = 0
        ' Segment i spans dpr(i) to dpr(i + 1).
        For i As Integer = 0 To dpr.NumSegmenti - 1
            Dim ri As Integer
            Dim pi0 As G2dPunto
            Dim pi1 As G2dPunto
            ' ri = 2 is a collinear overlap, and of its two ends the one nearer p0 is kept.
            ri = G2d.IntersecaSegmenti(p0, p1, dpr(i), dpr(i + 1), pi0, pi1, opz.Precisione)
            If ri = 2 Then
                ri = 1
                If G2d.DistanzaPuntoPunto2(pi1, p0) < G2d.DistanzaPuntoPunto2(pi0, p0) Then
                    pi0 = pi1
                Else
                    pi1 = pi0
                End If
            End If
            If ri = 1 Then
                Dim di As Double
                di = G2d.DistanzaPuntoPunto2(pi0, p0)
                ' Keeps the hit nearest p0. On a tie the lower segment index wins, so at a
                ' shared vertex the earlier segment is reported.
                If iv < 0 OrElse d > di Then
                    iv = i : pv = pi0 : d = di
                End If
            End If
        Next
        Return iv >= 0
    End Function
    ''' <summary>
    ''' Verifica se il segmento P0->P1 interseca una barriera. Restituisce
    ''' la prima barriera intercettata e l'intersezione
    ''' </summary>
    Private Shared Function IntersecaBarriera(p0 As G2dPunto, p1 As G2dPunto, bar As IList(Of DatiBarriera), ByRef ib As Integer, ByRef pb As G2dPunto, opz As OpzioniCalcolo) As Boolean
        ib = -1 : pb = G2dPunto.Zero
        Dim d As Double = 0
        For i As Integer = 0 To bar.Count - 1
            ' Nullo barriers are disabled and never intercept.
            If bar(i).Tipologia.Tipo <> TipoBarriera.Nullo Then
                Dim ri As Integer
                Dim pi0 As G2dPunto
                Dim pi1 As G2dPunto
                Dim d0, d1 As Double
                ri = G2d.IntersecaSegmenti(p0, p1, bar(i).Punto0, bar(i).Punto1, pi0, pi1, opz.Precisione)

                ' A path that only grazes a barrier end is missed by the segment test. An
                ' endpoint within Precisione of the path then counts as a hit at that
                ' endpoint, with Punto0 taking precedence.
                If ri = 0 Then
                    d0 = G2d.DistanzaPuntoSegmento(bar(i).Punto0, p0, p1)
                    d1 = G2d.DistanzaPuntoSegmento(bar(i).Punto1, p0, p1)
                    If d0 <= opz.Precisione Then
                        ri = 1 : pi0 = bar(i).Punto0 : pi1 = bar(i).Punto0
                    ElseIf d1 <= opz.Precisione Then
                        ri = 1 : pi0 = bar(i).Punto1 : pi1 = bar(i).Punto1
                    End If
                End If

                If ri = 2 Then
                    ri = 1
                    If G2d.DistanzaPuntoPunto2(pi1, p0) < G2d.DistanzaPuntoPunto2(pi0, p0) Then
                        pi0 = pi1
                    Else
                        pi1 = pi0
                    End If
                End If

                If ri = 1 Then
                    Dim di As Double
                    di = G2d.DistanzaPuntoPunto2(pi0, p0)
                    If ib < 0 OrElse d > di Then
                        ib = i : pb = pi0 : d = di
                    End If
                End If
            End If
        Next
        Return ib >= 0
    End Function
    ''' <summary>
    ''' Intersects the parabola with the segment's supporting line, then keeps only the roots
    ''' whose point lies on the segment. Returns the number of such roots. With 2 they are
    ''' sorted so that t0 &lt;= t1. With 1 the valid root is in t0, and also in t1 when it came
    ''' from a pair. Roots are not filtered by sign here; callers reject times below
    ''' PrecisioneTempoMoto.
    ''' </summary>
    Private Shared Function MotoUniAcceleratoIntersecaSegmento(p0 As G2dPunto, v0 As G2dVettore, a As G2dVettore, ps0 As G2dPunto, ps1 As G2dPunto, ByRef t0 As Double, ByRef t1 As Double, prec As Double) As Integer
        Dim nsol As Integer
        Dim vs As G2dVettore
        vs = New G2dVettore(ps0, ps1)
        nsol = Fis.MotoUniAcceleratoIntersecaRetta(p0, v0, a, ps0, vs, t0, t1, prec)
        If nsol = 1 Then
            Dim p As G2dPunto
            p = Fis.MotoUniAccelerato(p0, v0, a, t0)
            If G2d.PuntoInSegmentoColl(p, ps0, ps1, prec) Then
                'Intercetta il segmento
                Return 1
            Else
                'Non intercetta il segmento
                Return 0
            End If
        ElseIf nsol = 2 Then
            Dim p0In, p1In As Boolean
            Dim p As G2dPunto
            p = Fis.MotoUniAccelerato(p0, v0, a, t0)
            p0In = G2d.PuntoInSegmentoColl(p, ps0, ps1, prec)
            p = Fis.MotoUniAccelerato(p0, v0, a, t1)
            p1In = G2d.PuntoInSegmentoColl(p, ps0, ps1, prec)
            If p0In AndAlso p1In Then
                'Entrambi punti nel segmento
                If t0 > t1 Then
                    Dim tt As Double
                    tt = t0 : t0 = t1 : t1 = tt
                End If
                Return 2
            ElseIf p0In Then
                'Ingresso all'interno del segmento
                t1 = t0
                Return 1
            ElseIf p1In Then
                'Uscita dal segmento
                t0 = t1
                Return 1
            Else
                'La traiettoria non interseca il segmento
                t0 = 0 : t1 = 0
                Return 0
            End If
        End If
        Return 0
    End Function
    Private Shared Function CalcolaIntersezioneConVersante(e As DatiEvento, dpr As DatiProfilo, ByRef tiv As Double, ByRef iiv As Integer, ByRef piv As G2dPunto, ByRef viv As G2dVettore, opz As OpzioniCalcolo) As Boolean
        If e.Tipo = TipoEvento.Profilo Then
            'Intersezione con il versante di appoggio
            If CalcolaIntersezioneConVersante(e, dpr, e.Indice, tiv, piv, viv, opz) Then
                iiv = e.Indice
                Return True
            End If
            'Intersezione solo per versanti adiacenti
            For i As Integer = 0 To 1
                Dim j As Integer
                j = dpr.DatiAdiacenza(e.Indice, i)
                If j >= 0 Then
                    If CalcolaIntersezioneConVersante(e, dpr, j, tiv, piv, viv, opz) Then
                        iiv = j
                        Return True
                    End If
                End If
            Next
            Return False
        Else
            Dim trov As Boolean
            Dim ti As Double
            Dim pi As G2dPunto
            Dim vi As G2dVettore
            trov = False : tiv = 0
            ' From any other event every segment is tested and the earliest hit time wins.
            For i As Integer = 0 To dpr.NumVertici - 2
                If CalcolaIntersezioneConVersante(e, dpr, i, ti, pi, vi, opz) Then
                    If Not trov OrElse ti < tiv Then
                        trov = True : tiv = ti : iiv = i : piv = pi : viv = vi
                    End If
                End If
            Next
            Return trov
        End If
    End Function
    ''' <summary>
    ''' Time of the crossing that ends an arc, from the ri roots t0 &lt;= t1; -1 with no root. With two
    ''' crossings, a first one within PrecisioneTempoMoto is the contact the arc starts from, so the
    ''' second is used instead.
    ''' </summary>
    Private Shared Function TempoIntersezione(ri As Integer, t0 As Double, t1 As Double, opz As OpzioniCalcolo) As Double
        If ri = 1 Then Return t0
        If ri = 2 Then Return If(t0 <= opz.PrecisioneTempoMoto(), t1, t0)
        Return -1
    End Function
    Private Shared Function CalcolaIntersezioneConVersante(e As DatiEvento, dpr As DatiProfilo, isg As Integer, ByRef tiv As Double, ByRef piv As G2dPunto, ByRef viv As G2dVettore, opz As OpzioniCalcolo) As Boolean
        'Determina se il masso interseca il versante
        'Determina il tempo e il vettore velocità di intersezione
        Dim p, p0, p1 As G2dPunto
        Dim v, a As G2dVettore
        Dim ri As Integer
        Dim t0, t1 As Double
        p = e.Punto 'Punto inizio arco traiettoria
        v = e.Velocita1 'Velocità  inizio arco traiettoria
        a = opz.VettoreGn 'Accelerazione di gravità
        p0 = dpr(isg) : p1 = dpr(isg + 1) 'Punti estremi segmento
        ri = MotoUniAcceleratoIntersecaSegmento(p, v, a, p0, p1, t0, t1, opz.Precisione) 'Analisi matematica di intersezione
        If ri = 0 Then Return False
        tiv = TempoIntersezione(ri, t0, t1, opz)
        ' A hit this close to the arc start is the surface being left and is rejected,
        ' otherwise the rock would be found hitting its starting surface at once.
        If tiv <= opz.PrecisioneTempoMoto Then
            'Almeno un'intersezione trovata ma troppo vicino all'inizio arco
            Return False
        End If
        Fis.MotoUniAccelerato(p, v, a, tiv, piv, viv)
        Return True
    End Function
    ''' <summary>
    ''' Effettua il calcolo dell'intersezione con le barriere su un evento (punto inizio dell'arco di traiettoria). Restituisce true se è stata
    ''' trovata un'intersezione. Restituisce la barriera più vicina intersecata e l'intersezione
    ''' </summary>
    Private Shared Function CalcolaIntersezioneConBarriere(e As DatiEvento, bar As IList(Of DatiBarriera), ByRef tib As Double, ByRef iib As Integer, ByRef pib As G2dPunto, ByRef vib As G2dVettore, opz As OpzioniCalcolo) As Boolean
        'Determina la barriera con cui il masso interseca (se esiste)
        'Determina il tempo di intersezione (e punto/velocità  interna)
        Dim p As G2dPunto 'Punto inizio arco traiettoria
        Dim v As G2dVettore 'Velocità  inizio arco traiettoria
        Dim a As G2dVettore 'Accelerazione di gravità
        p = e.Punto
        v = e.Velocita1
        a = opz.VettoreGn
        Dim ri As Integer
        Dim trov As Boolean
        Dim ti As Double
        trov = False
        For i As Integer = 0 To bar.Count - 1
            If bar(i).Tipologia.Tipo <> TipoBarriera.Nullo Then
                Dim pb0, pb1 As G2dPunto
                pb0 = bar(i).Punto0 : pb1 = bar(i).Punto1 'Punti estremi segmento
                Dim t0, t1 As Double
                ri = MotoUniAcceleratoIntersecaSegmento(p, v, a, pb0, pb1, t0, t1, opz.Precisione) 'Analisi matematica di intersezione
                If ri <> 0 Then
                    ti = TempoIntersezione(ri, t0, t1, opz)
                    ' Hits within PrecisioneTempoMoto of the arc start are ignored, so a
                    ' contact at the start of the arc is not counted again.
                    If ti <= opz.PrecisioneTempoMoto Then Continue For
                    If Not trov Then
                        trov = True : tib = ti : iib = i
                        Fis.MotoUniAccelerato(p, v, a, ti, pib, vib)
                    ElseIf ti < tib Then
                        tib = ti : iib = i
                        Fis.MotoUniAccelerato(p, v, a, ti, pib, vib)
                    End If
                End If
            End If
        Next
        Return trov
    End Function
    ''' <summary>
    ''' Only three lines are tested: index 0 is the vertical line through PMin, 1 the vertical
    ''' line through PMax, and 2 the horizontal line through PMin. Whole lines are used, not
    ''' just the rectangle's sides. When no line is crossed it returns False with iil = -1 and
    ''' leaves til, pil and vil untouched.
    ''' </summary>
    Private Shared Function CalcolaIntersezioneConLimiti(e As DatiEvento, lim As G2dRett, ByRef til As Double, ByRef iil As Integer, ByRef pil As G2dPunto, ByRef vil As G2dVettore, opz As OpzioniCalcolo) As Boolean
        'Determina il limite (il lato attraversato più vicino)
        'Determina il tempo e il vettore velocità di intersezione
        Dim p As G2dPunto 'Punto inizio arco traiettoria
        Dim v As G2dVettore 'Velocità  inizio arco traiettoria
        Dim a As G2dVettore 'Accelerazione di gravità
        Dim lp0 As G2dPunto
        Dim ns As Integer
        Dim lv As G2dVettore

        p = e.Punto
        v = e.Velocita1
        a = opz.VettoreGn

        CalcolaIntersezioneConLimiti = False
        iil = -1

        'Seg 0.2
        lp0 = lim.PMin
        lv = New G2dVettore(0, 1)
        Dim t00, t10 As Double
        ns = Fis.MotoUniAcceleratoIntersecaRetta(p, v, a, lp0, lv, t00, t10, opz.Precisione)
        If ns > 0 Then
            Dim t0 As Double
            t0 = -1
            ' Negative roots lie in the past and are discarded, and of two roots the earliest
            ' non-negative is taken. A t0 left at -1 means there is no future crossing, and
            ' the GoTo skips this line.
            If ns = 1 AndAlso t00 >= 0 Then
                Dim pp As G2dPunto
                pp = Fis.MotoUniAccelerato(p, v, a, t00)
                t0 = t00
            ElseIf ns = 2 Then
                If t00 >= 0 AndAlso t10 >= 0 Then
                    t0 = Math.Min(t00, t10)
                ElseIf t00 >= 0 Then
                    t0 = t00
                ElseIf t10 >= 0 Then
                    t0 = t10
                End If
            End If
            If t0 < opz.PrecisioneTempoMoto() Then GoTo SEGMSUCC0
            ' The function's return variable doubles as the found flag.
            If Not CalcolaIntersezioneConLimiti Then
                CalcolaIntersezioneConLimiti = True
                til = t0
                iil = 0
                Fis.MotoUniAccelerato(p, v, a, t0, pil, vil)
            ElseIf t0 < til Then
                til = t0
                iil = 0
                Fis.MotoUniAccelerato(p, v, a, t0, pil, vil)
            End If
        End If
SEGMSUCC0:
        'Seg 1.2
        lp0 = lim.PMax
        lv = New G2dVettore(0, 1)
        Dim t01, t11 As Double
        ns = Fis.MotoUniAcceleratoIntersecaRetta(p, v, a, lp0, lv, t01, t11, opz.Precisione)
        If ns > 0 Then
            Dim t0 As Double
            t0 = -1
            If ns = 1 AndAlso t01 >= 0 Then
                Dim pp As G2dPunto
                pp = Fis.MotoUniAccelerato(p, v, a, t01)
                t0 = t01
            ElseIf ns = 2 Then
                If t01 >= 0 AndAlso t11 >= 0 Then
                    t0 = Math.Min(t01, t11)
                ElseIf t01 >= 0 Then
                    t0 = t01
                ElseIf t11 >= 0 Then
                    t0 = t11
                End If
            End If
            If t0 < opz.PrecisioneTempoMoto() Then GoTo SEGMSUCC1
            If Not CalcolaIntersezioneConLimiti Then
                CalcolaIntersezioneConLimiti = True
                til = t0
                iil = 1
                Fis.MotoUniAccelerato(p, v, a, t0, pil, vil)
            ElseIf t0 < til Then
                til = t0
                iil = 1
                Fis.MotoUniAccelerato(p, v, a, t0, pil, vil)
            End If
        End If
SEGMSUCC1:
        'Seg 2.3
        lp0 = lim.PMin
        lv = New G2dVettore(1, 0)
        Dim t02, t12 As Double
        ns = Fis.MotoUniAcceleratoIntersecaRetta(p, v, a, lp0, lv, t02, t12, opz.Precisione)
        If ns > 0 Then
            Dim t0 As Double
            t0 = -1
            If ns = 1 AndAlso t02 >= 0 Then
                Dim pp As G2dPunto
                pp = Fis.MotoUniAccelerato(p, v, a, t02)
                t0 = t02
            ElseIf ns = 2 Then
                If t02 >= 0 AndAlso t12 >= 0 Then
                    t0 = Math.Min(t02, t12)
                ElseIf t02 >= 0 Then
                    t0 = t02
                ElseIf t12 >= 0 Then
                    t0 = t12
                End If
            End If
            If t0 < opz.PrecisioneTempoMoto() Then GoTo SEGMSUCC2
            If Not CalcolaIntersezioneConLimiti Then
                CalcolaIntersezioneConLimiti = True
                til = t0
                iil = 2
                Fis.MotoUniAccelerato(p, v, a, t0, pil, vil)
            ElseIf t0 < til Then
                til = t0
                iil = 2
                Fis.MotoUniAccelerato(p, v, a, t0, pil, vil)
            End If
        End If
SEGMSUCC2:

    End Function
    Private Shared Function CalcolaScorrimentoSuVersante(e As DatiEvento, dpr As DatiProfilo, bar As IList(Of DatiBarriera), ByRef tsv As Double, ByRef psv As G2dPunto, ByRef vsv As G2dVettore, opz As OpzioniCalcolo) As Integer
        'Controlla se sul versante intersecato la velocità  si annulla prima della fine del versante
        'Se il movimento incontra una barriera il masso si ferma sulla barriera intersecata,
        'altrimenti scorre fino alla fine del versante
        psv = G2dPunto.Zero : vsv = G2dVettore.Zero : tsv = 0

        Dim ris As Integer
        Dim p0, p1 As G2dPunto
        p0 = dpr(e.Indice) : p1 = dpr(e.Indice + 1) 'Punti estremi segmento (versante)
        Dim p As G2dPunto
        p = e.Punto 'Punto inizio arco traiettoria
        ' p is replaced by its projection on the segment. If it does not project onto the
        ' segment, no sliding is computed and 0 is returned.
        If Not G2d.ProiettaPuntoSuSegmento(p0, p1, p, p, opz.Precisione) Then Return 0

        ris = Fis.MotoScorrimento(p, e.Velocita1, opz.VettoreGn, p0, p1, e.ParamDelta1, psv, vsv, tsv, opz.Precisione)

        ' The barrier check runs only when the slide moves more than Precisione and lasts at
        ' least PrecisioneTempoMoto. Otherwise the result of MotoScorrimento is returned as
        ' is.
        If ris <> 0 AndAlso G2d.DistanzaPuntoPunto2(p, psv) > opz.Precisione AndAlso tsv >= opz.PrecisioneTempoMoto() Then
            'Verifica se il movimento per scorrimento è interrotto da una barriera sotto
            Dim ib As Integer
            Dim pb As G2dPunto
            ib = -1 : pb = G2dPunto.Zero

            If IntersecaBarriera(p, psv, bar, ib, pb, opz) Then
                'Il punto finale è la barriera che ferma il masso

                Dim a0, a1, a2 As Double
                Dim t2 As Double
                Dim vs As G2dVettore
                Dim s, s0, s1, s2 As Double
                Dim v2 As Double
                Dim vv As Double
                'Calcola le accelerazioni di scorrimento sul versante
                a0 = 0 : a1 = 0 : a2 = 0
                Fis.MotoScorrimento(e.Velocita1, opz.VettoreGn, p0, p1, e.ParamDelta1, a0, a1, a2, opz.Precisione)

                'Calcola lo spostamento sul versante. Il masso si muove di moto uniformemente accelerato
                vs = New G2dVettore(p0, p1) : vs.Versore()
                ' Positions are measured along the unit vector from p0 by dot product, which
                ' reduces the slide to a one-dimensional motion from s to the barrier crossing
                ' s0.
                s = (p - p0) * vs
                s0 = (pb - p0) * vs
                s1 = a0
                s2 = a1 + a2
                t2 = Fis.MotoUniAcceleratoPosizione(s, s1, s2, s0)

                ' An infinite time means s0 is never reached with these coefficients, and the
                ' plain slide result is kept.
                If Not Double.IsInfinity(t2) AndAlso t2 >= opz.PrecisioneTempoMoto Then
                    'Calcola la velocità  in pb con t2
                    Fis.MotoUniAccelerato(s, s1, s2, t2, v2, vv)
                    ' The velocity is rebuilt as the scalar speed along the segment direction.
                    psv = pb : vsv = vs * vv : tsv = t2
                    ' A barrier stop is encoded as -ib - 1, so barrier 0 gives -1 and stays
                    ' distinct from the 0 returned when no sliding is computed. Callers decode
                    ' -result - 1 as the barrier index.
                    Return -ib - 1
                End If
            End If
        End If

        Return ris
    End Function
    Private Shared Function CalcolaScorrimentoSuBarriera(e As DatiEvento, dpr As DatiProfilo, bar As IList(Of DatiBarriera), ByRef tsb As Double, ByRef psb As G2dPunto, ByRef vsb As G2dVettore, opz As OpzioniCalcolo) As Integer
        'Controlla se sulla barriera intercettata la velocità  si annulla prima della fine della barriera
        'Se il movimento incontra un versante il masso si ferma sul versante intersecato
        psb = e.Punto
        vsb = G2dVettore.Zero : tsb = 0

        ' Only Elastica and Terreno barriers let the rock slide along them.
        If bar(e.Indice).Tipologia.Tipo = TipoBarriera.Elastica OrElse bar(e.Indice).Tipologia.Tipo = TipoBarriera.Terreno Then
            Dim ris As Integer
            Dim pb0, pb1, p As G2dPunto
            pb0 = bar(e.Indice).Punto0 : pb1 = bar(e.Indice).Punto1 'Punti estremi segmento
            p = e.Punto 'Punto inizio arco traiettoria

            If Not G2d.ProiettaPuntoSuSegmento(pb0, pb1, p, p, opz.Precisione) Then Return 0

            ris = Fis.MotoScorrimento(p, e.Velocita1, opz.VettoreGn, pb0, pb1, e.ParamDelta1, psb, vsb, tsb, opz.Precisione)

            If ris <> 0 AndAlso G2d.DistanzaPuntoPunto2(p, psb) > opz.Precisione AndAlso tsb >= opz.PrecisioneTempoMoto() Then
                'Verifica se il movimento per scorrimento è interrotto da un versante sotto
                Dim iv As Integer
                Dim pv As G2dPunto
                iv = -1 : pv = G2dPunto.Zero
                If IntersecaVersante(p, psb, dpr, iv, pv, opz) Then
                    'Il punto finale è l'intersezione con il versante sotto
                    Dim a0, a1, a2 As Double
                    Dim t2 As Double
                    Dim vs As G2dVettore
                    Dim s, s0, s1, s2 As Double
                    Dim v2 As Double
                    Dim vv As Double
                    'Calcola le accelerazioni di scorrimento sulla barriera
                    a0 = 0 : a1 = 0 : a2 = 0
                    Fis.MotoScorrimento(e.Velocita1, opz.VettoreGn, pb0, pb1, e.ParamDelta1, a0, a1, a2, opz.Precisione)

                    'Calcola lo spostamento sulla barriera. Il masso si muove di moto uniformemente accelerato
                    vs = New G2dVettore(pb0, pb1) : vs.Versore()
                    s = (p - pb0) * vs
                    s0 = (pv - pb0) * vs
                    s1 = a0
                    s2 = a1 + a2
                    t2 = Fis.MotoUniAcceleratoPosizione(s, s1, s2, s0)

                    If Not Double.IsInfinity(t2) AndAlso t2 >= opz.PrecisioneTempoMoto Then
                        'Calcola la velocità  in pv con t2
                        Fis.MotoUniAccelerato(s, s1, s2, t2, v2, vv)
                        psb = pv : vsb = vs * vv : tsb = t2
                        ' A slope stop is encoded as -iv - 1, the same offset used for
                        ' barriers, so slope 0 gives -1.
                        Return -iv - 1
                    End If
                End If
            End If
            Return ris
        ElseIf bar(e.Indice).Tipologia.Tipo = TipoBarriera.Anelastica Then
            ' The rock stays at the contact point with zero velocity.
            Return 1 'Nessuno scorrimento sulla barriera  anelastica
        Else
            ' Nullo barriers give 0.
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Calcola se, da p0 con velocità v0, dal profilo o dalle barriere si ha un rimbalzo.
    ''' Restituisce il tipo di elemento da cui parte il rimbalzo, l'indice del versante o della barriera e
    ''' la particolare faccia da cui parte il rimbalzo. Se non c'è rimbalzo restituisce tele=nullo
    ''' </summary>
    Private Shared Sub CalcolaSeRimbalza(p0 As G2dPunto, v0 As G2dVettore, dpr As DatiProfilo, dpr_ie As Integer, bar As IList(Of DatiBarriera), bar_ie As Integer, ByRef tele As TipoEvento, ByRef iele As Integer, ByRef fele As Integer, ByRef p0pr As G2dPunto, opz As OpzioniCalcolo)
        'Determina da quale elemento parte il masso (e con che direzione)
        Dim p0t As G2dPunto
        ' If nothing is found, tele stays Nulla, iele stays -1 and fele is left unchanged.
        tele = TipoEvento.Nulla : iele = -1 : p0pr = p0
        For i As Integer = 0 To dpr.NumVertici - 2
            ' The element just left (dpr_ie, bar_ie) is excluded so the rock is not seen
            ' starting again from it.
            If i <> dpr_ie Then
                If G2d.ProiettaPuntoSuSegmento(dpr(i), dpr(i + 1), p0, p0t, opz.Precisione) Then
                    If G2d.DistanzaPuntoPunto(p0, p0t) < opz.Precisione Then
                        'Parte da questo versante
                        tele = TipoEvento.Profilo : iele = i
                        ' The face comes from the position first, then from the velocity
                        ' direction, and defaults to 1 when both are undecided.
                        fele = dpr.FacciaSegmento(i, p0, 0)
                        If fele = 0 Then fele = dpr.FacciaSegmento(i, v0, opz.Precisione)
                        If fele = 0 Then fele = 1
                        Exit For
                    End If
                End If
            End If
        Next
        ' Barriers are tested after slopes, so a point lying on both is reported as a barrier.
        For i As Integer = 0 To bar.Count - 1
            If i <> bar_ie AndAlso bar(i).Tipologia.Tipo <> TipoBarriera.Nullo Then
                If G2d.ProiettaPuntoSuSegmento(bar(i).Punto0, bar(i).Punto1, p0, p0t, opz.Precisione) Then
                    If G2d.DistanzaPuntoPunto(p0, p0t) < opz.Precisione Then
                        'Parte da questa barriera
                        tele = TipoEvento.Barriera : iele = i
                        fele = bar(i).Faccia(p0)
                        If fele = 0 Then fele = bar(i).Faccia(v0, opz.Precisione)
                        If fele = 0 Then fele = 1
                        Exit For
                    End If
                End If
            End If
        Next
        ' p0pr is always p0; the projection is not returned.
        p0pr = p0
    End Sub
    Private Shared Function CalcolaSeRiparte(de As IList(Of DatiEvento), dpr As DatiProfilo, bar As IList(Of DatiBarriera), opz As OpzioniCalcolo) As Boolean
        'In rapporto agli ultimi eventi controlla se il masso riparte
        Dim ss As Boolean
        Dim si As Boolean
        ss = CalcolaSeScorre(de(de.Count - 1), dpr, bar, opz)
        si = CalcolaSeImbuto(de, dpr, bar, opz)
        'Se il masso non scorre o è in imbuto non riparte
        If Not ss OrElse si Then
            Return False
        End If
        Return True
    End Function
    Private Shared Function CalcolaSeScorre(e As DatiEvento, dpr As DatiProfilo, bar As IList(Of DatiBarriera), opz As OpzioniCalcolo) As Boolean
        'Controlla se il vettore accelerazione totale è in grado di spostare il masso lungo la superficie (segmento)
        Dim a1, a2 As Double
        Dim a0 As Double
        Dim p0, p1 As G2dPunto
        If e.Tipo = TipoEvento.Profilo Then
            p0 = dpr(e.Indice) : p1 = dpr(e.Indice + 1)
        ElseIf e.Tipo = TipoEvento.Barriera Then
            ' Anelastica barriers never allow sliding, here and in
            ' CalcolaScorrimentoSuBarriera.
            If bar(e.Indice).Tipologia.Tipo = TipoBarriera.Anelastica Then Return False 'Nessuno scorrimento su di una barriera  anelastica
            p0 = bar(e.Indice).Punto0 : p1 = bar(e.Indice).Punto1
        End If
        Fis.MotoScorrimento(e.Velocita1, opz.VettoreGn, p0, p1, e.ParamDelta1, a0, a1, a2, opz.Precisione)
        ' The rock slides if |a0| reaches Precisione or if |a1| exceeds |a2| by at least
        ' Precisione. Equal magnitudes count as rest.
        If Math.Abs(a0) >= opz.Precisione Then Return True
        If Math.Abs(a1) - Math.Abs(a2) >= opz.Precisione Then Return True
        Return False
    End Function
    Private Shared Function CalcolaSeImbuto(de As IList(Of DatiEvento), dpr As DatiProfilo, bar As IList(Of DatiBarriera), opz As OpzioniCalcolo) As Boolean
        'Calcola se c'è un imbuto (considera le ultime 5 velocità  ed energie)
        'Se sottosoglia allora stato in imbuto -> non riparte
        If de.Count >= 5 Then
            For i As Integer = de.Count - 5 To de.Count - 1
                ' The funnel holds only if each of the last 5 events is below the speed
                ' threshold or below the energy threshold. A single event above both ends the
                ' test.
                If Not (de(i).Velocita1.Modulo <= opz.VelocitaArresto) AndAlso Not (de(i).EnergiaTr1 <= opz.EnergiaArresto) Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function
    Private Shared Function CalcolaSeBuca(de As IList(Of DatiEvento), opz As OpzioniCalcolo) As Boolean
        ' Let n = BucaNumEventi. A hollow needs at least n + 1 events, and an n below 2
        ' disables the test.
        If opz.BucaNumEventi < 2 OrElse de.Count < opz.BucaNumEventi + 1 Then Return False
        Dim dm As Double
        Dim v As Boolean

        'Considera la media delle x degli ultimi n punti. Se ogni punto è vicino alla media è in buca
        Dim mx As Double = 0
        ' Walks the last n gaps between consecutive events, and any gap longer than BucaTMax
        ' means the rock is not trapped. The sum covers only the last n points; event Count -
        ' n - 1 only serves as the start of the first gap.
        For i As Integer = de.Count - opz.BucaNumEventi - 1 To de.Count - 2
            'Differenza tra tempi 2 eventi consecutivi
            Dim dt As Double
            dt = de(i + 1).Tempo - de(i).Tempo
            If dt > opz.BucaTMax Then Return False
            mx += de(i + 1).Punto.x
        Next
        mx /= opz.BucaNumEventi
        ' Every one of the last n points must lie within BucaDMax of their mean x.
        For i As Integer = de.Count - opz.BucaNumEventi To de.Count - 1
            'Distanza dalla media
            Dim dmx As Double
            dmx = Math.Abs(de(i).Punto.x - mx)
            If dmx > opz.BucaDMax Then Return False
        Next

        'Inversione di direzione
        dm = de(de.Count - 1).Punto.x - de(de.Count - opz.BucaNumEventi - 1).Punto.x
        v = False
        For i As Integer = de.Count - opz.BucaNumEventi To de.Count - 1
            Dim dmi As Double
            dmi = de(i).Punto.x - de(i - 1).Punto.x
            If dmi * dm < 0 Then
                v = True : Exit For
            End If
        Next
        If Not v Then Return False

        Return True
    End Function
#End Region
End Class
