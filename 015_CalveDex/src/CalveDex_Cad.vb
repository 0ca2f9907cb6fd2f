Option Explicit On

Imports System.Text
Imports MideVan
Imports MideVan.G2d

''' <summary>
''' Classe elemento CAD "diagramma sollecitazioni di calcolo".
''' </summary>
''' <remarks></remarks>
Friend Class PrxDiagSoll
    Inherits PrxDiagBase

    ''' <summary>
    ''' This element draws one or more design-action diagrams of one action type in a common
    ''' frame and scale. m_pdgr holds the diagram pointers, and m_tdgr, when present, holds one
    ''' short label per pointer.
    ''' </summary>
    Private m_pdgr() As Integer
    Private m_tdgr() As String
    Private m_tsol As TipoSollecitazione

    ''' <summary>
    ''' Costruttore.
    ''' </summary>
    ''' <param name="db">Database</param>
    ''' <param name="pdgr">Puntatori diagrammi</param>
    ''' <param name="tdgr">Testi abbreviati</param>
    ''' <param name="tsol">Tipo sollecitazione</param>
    ''' <param name="alt">Altezza etichetta diagramma</param>
    ''' <param name="ald">Altezza diagramma in unità reali</param>
    ''' <param name="dispr">Se visualizzare diagramma a progetto</param>
    ''' <param name="dy">Traslazione diagramma</param>
    ''' <remarks></remarks>
    Friend Sub New(db As DBTravPrec, pdgr() As Integer, tdgr() As String, tsol As TipoSollecitazione, alt As Double, ald As Double, dispr As Boolean, dy As Double)
        MyBase.New(db, alt, ald, dispr, dy)

        ' The arrays are stored by reference, not copied. Puntatori, Testi and Clone hand out
        ' these same arrays, so a change through any holder is seen by all.
        m_pdgr = pdgr
        m_tdgr = tdgr
        m_tsol = tsol
    End Sub

    ''' <summary>
    ''' Puntatori diagrammi.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property Puntatori() As Integer()
        Get
            Return m_pdgr
        End Get
    End Property

    ''' <summary>
    ''' Testi abbreviati.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property Testi() As String()
        Get
            Return m_tdgr
        End Get
    End Property

    ''' <summary>
    ''' Tipo sollecitazione.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property Sollecitazione() As TipoSollecitazione
        Get
            Return m_tsol
        End Get
    End Property

    ''' <summary>
    ''' Ritorna il titolo dei diagrammi delle sollecitazioni base.
    ''' </summary>
    ''' <param name="abbr">Se il titolo deve essere abbreviato</param>
    ''' <returns>Ritorna il titolo dei diagrammi delle sollecitazioni base</returns>
    ''' <remarks></remarks>
    Friend Function TitoloDiag(abbr As Boolean) As String
        Return m_db.so3_diag_titolo_(m_tsol, abbr)
    End Function

    ''' <summary>
    ''' Ritorna il titolo dei diagrammi delle sollecitazioni base.
    ''' </summary>
    ''' <param name="abbr">Se il titolo deve essere abbreviato</param>
    ''' <param name="vmin">Valore minimo del diagramma</param>
    ''' <param name="vmax">Valore massimo del diagramma</param>
    ''' <returns>Ritorna il titolo dei diagrammi delle sollecitazioni base</returns>
    ''' <remarks></remarks>
    Friend Function TitoloDiag(abbr As Boolean,
                               vmin As Double,
                               vmax As Double) As String
        Return m_db.so3_diag_titolo_(m_tsol, abbr, vmin, vmax)
    End Function

    ''' <summary>
    ''' Ritorna la polilinea di un diagramma base.
    ''' </summary>
    ''' <param name="ind">Indice del diagramma base.</param>
    ''' <returns>Ritorna la polilinea del diagramma base.</returns>
    ''' <remarks></remarks>
    Friend Function PolilineaDiag(ind As Integer) As G2dPolilinea
        ' ind indexes m_pdgr, not a database diagram number.
        Return CadPolilineaDiagSoll(m_pdgr(ind), m_tsol, False)
    End Function


    ''' <summary>
    ''' Ritorna la coordinata verticale "y" rispetto 
    ''' alla quale vene visualizzata l'etichetta con il 
    ''' testo del diagramma.
    ''' </summary>
    ''' <param name="ind">Indice del diagramma base nella lista.</param>
    ''' <param name="p0t">Punto estremo sinistro</param>
    ''' <param name="p1t">Punto estremo destro</param>
    ''' <param name="dginv">Se il diagramma è invertito</param>
    ''' <param name="sca">Scala di disegno del diagramma</param>
    ''' <param name="dmin">Valore minimo del diagramma</param>
    ''' <param name="dmax">Valore massimo del diagramma</param>
    ''' <returns>Ritorna la coordinata verticale "y" 
    ''' rispetto alla quale vene visualizzata 
    ''' l'etichetta con il testo del diagramma.</returns>
    ''' <remarks></remarks>
    Private Function PuntoEtichettaDiag(ind As Integer,
                                        p0t As G2dPunto, p1t As G2dPunto,
                                        dginv As Boolean, sca As Double,
                                        dmin As Double, dmax As Double) As G2dPunto
        Dim p As G2dPunto

        ' With a single diagram there is nothing to keep apart, so the label goes at the
        ' middle progressive. Example: 11 progressives give index 11 \ 2 = 5.
        If m_pdgr.Length = 1 Then
            'se c'è un solo diagramma, lo etichetto a metà luce
            p = CadPuntoDiagSoll(m_pdgr(0), m_tsol, m_db.so2_nropro \ 2, p0t, p1t, dginv, sca, dmin, dmax, False)
            Return p
        End If

        ' This finds the progressive where diagram ind is farthest from any other diagram, so
        ' its label lands where the curves separate most. The strict comparison keeps the
        ' first progressive on ties. Because dt starts at 0, coinciding diagrams leave pdsv at
        ' -1. The work grows with progressives times diagrams, and it is done once per label.
        Dim dt As Double = 0
        Dim pdsv As Integer = -1

        'ciclo su tutte le progressive
        For i As Integer = 0 To m_db.so2_nropro - 1

            'ciclo su tutti i diagrammi 
            For j As Integer = 0 To m_pdgr.Length - 1

                'solo i diagrammi diversi da quello corrente
                If j <> ind Then

                    'distanza dei valori tra le progressive
                    Dim td As Double = Math.Abs(m_db.so3_valore_diag_(m_pdgr(ind), i, m_tsol) - m_db.so3_valore_diag_(m_pdgr(j), i, m_tsol))

                    'se la distanza è maggiore della distanza precedente
                    If td > dt Then
                        dt = td
                        pdsv = i
                    End If

                End If

            Next

        Next

        'se trovato il punto di distanza massima 
        If pdsv >= 0 Then
            'etichetta a quella distanza
            p = CadPuntoDiagSoll(m_pdgr(ind), m_tsol, pdsv, p0t, p1t, dginv, sca, dmin, dmax, False)
            Return p
        Else
            'etichetta a metà luce del diagramma
            p = CadPuntoDiagSoll(m_pdgr(ind), m_tsol, m_db.so2_nropro \ 2, p0t, p1t, dginv, sca, dmin, dmax, False)
            Return p
        End If
    End Function


    ''' <summary>
    ''' Esegue il disegno di un diagramma delle sollecitazioni di calcolo.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="tr_rf">Trasformazione dal sistema di riferimento locale al sistema di riferimento globale.</param>
    ''' <param name="tr_fd">Trasformazione dal sistema di riferimento globale al sistema di coordinate del foglio.</param>
    ''' <param name="ist">Set di stili di inserimento.</param>
    ''' <param name="opzd">Opzioni di disegno.</param>
    ''' <remarks></remarks>
    Private Sub CadDisegnaElemento(dis As WGdiDisegnatore,
                                   tr_rf As G2dTrasf, tr_fd As G2dTrasf,
                                   ist As CadInsStili, opzd As Cad.OpzDisegno)

        Dim dginv As Boolean
        Dim dgok As Boolean = ControllaDiag()
        Dim dmax As Double, dmin As Double

        'punti base
        Dim pmin As G2dPunto, pmax As G2dPunto
        CadPuntiBase(pmin, pmax)

        'poligono del contorno 
        Dim poly As G2dPoligono
        Dim src As CadStileRetino
        Dim ste As CadStileTesto

        'stile contorno
        Dim scn As New CadStileTratto
        src = New CadStileRetino
        ' Line widths and text sizes are derived from the sheet-space width of the frame,
        ' pmax.x - pmin.x.
        CadImpostaStileContorno((pmax.x - pmin.x), scn, src)

        'stile della poligonale della soll. di calcolo
        Dim sds As New CadStileTratto
        CadImpostaStileDiagSoll((pmax.x - pmin.x), sds)

        'stile delle etichette
        ste = New CadStileTesto
        CadImpostaStileEtichetta((pmax.x - pmin.x), ste)

        'determino se i diagrammi devono apparire invertiti
        dginv = InvertiDiag()

        'contorno del diagramma
        poly = New G2dPoligono(4)
        Call CadContornoDiag(poly, pmin, pmax)

        ' The frame is drawn even for an undefined diagram, so the element keeps its place on
        ' the sheet.
        Call Cad.DisegnaPoligono(dis, poly,
                                 tr_rf, tr_fd,
                                 Color.Black, scn, src, opzd)

        'valori della sollecitazione
        dmin = 0
        dmax = 0
        Call MinMax(dgok, dmin, dmax)

        If dgok Then
            Call CadDisegnaTitolo(TitoloDiag(True, dmin, dmax),
                                  dis, tr_rf, tr_fd, opzd)
        Else
            ' An undefined diagram still gets its title, marked NON DEFINITO, and nothing else
            ' inside the frame.
            Call CadDisegnaTitolo(TitoloDiag(True) & " - NON DEFINITO",
                                  dis, tr_rf, tr_fd, opzd)
        End If

        If dgok Then
            'diagramma non vuoto, lo disegno
            Dim pl As New G2dPolilinea(m_db.so2_nropro)
            Dim sca As Double
            Dim i As Integer, j As Integer
            Dim pe As G2dPunto
            Dim segm As G2dSegmento

            ' Equal min and max would give a zero divisor in the scale, so that case draws a
            ' red segment instead. Example: ald = 2 with values from -150 to 350 gives sca = 2
            ' / 500 = 0.004.
            If dmin < dmax Then

                'calcolo la scala del diagramma
                sca = m_ald / (dmax - dmin)

                'disegno tutti i diagrammi
                For i = 0 To m_pdgr.Length - 1
                    Call CadPolilineaDiagSoll(pl, m_pdgr(i), m_tsol,
                                              pmin, pmax,
                                              dginv, sca, dmin, dmax, False)
                    Call Cad.DisegnaPolilinea(dis, pl,
                                              tr_rf, tr_fd,
                                              Col.Scala7(i, True), sds, opzd)
                Next

                Call CadDisegnaLineaZero(dmin, dmax, sca, dginv,
                                         dis, tr_rf, tr_fd, opzd)
                Call CadDisegnaProgressiveSoll(dis, tr_rf, tr_fd, opzd)

                'etichette dei diagrammi
                If m_tdgr IsNot Nothing Then
                    ' Texts are matched to diagrams by index: m_tdgr(j) labels m_pdgr(j), so
                    ' m_tdgr must not be longer than m_pdgr. Null or empty entries get no
                    ' label.
                    For j = 0 To m_tdgr.Length - 1
                        If Not String.IsNullOrEmpty(m_tdgr(j)) Then
                            pe = PuntoEtichettaDiag(j, pmin, pmax, dginv, sca, dmin, dmax)
                            Call Cad.DisegnaTesto(dis, pe, m_tdgr(j), 0, G2d.Allineamento.Centrato,
                                                  tr_rf, tr_fd,
                                                  Color.Black, ste, opzd)
                        End If
                    Next
                End If

            Else
                'segmento
                segm = New G2dSegmento
                ' The segment sits at mid-height of the frame and spans the first to the last
                ' design-action progressive.
                segm.p0 = New G2dPunto(m_db.so2_progre(0), pmin.y + 0.5 * m_ald)
                segm.p1 = New G2dPunto(m_db.so2_progre(m_db.so2_nropro - 1), pmin.y + 0.5 * m_ald)
                Call Cad.DisegnaSegmento(dis, segm,
                                         tr_rf, tr_fd,
                                         Color.Red, sds, opzd)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Ricerca il segmento presente nel diagramma a progetto 
    ''' nei pressi del punto p0 e ne ritorna la distanza.
    ''' </summary>
    ''' <param name="p0">Punto di riferimento.</param>
    ''' <returns>Ritorna la distanza dal segmento a progetto 
    ''' nei pressi del punto p0.</returns>
    ''' <remarks></remarks>
    Private Function CadDistanza(p0 As G2dPunto,
                                 dis As WGdiDisegnatore,
                                 tr_rf As G2dTrasf,
                                 ist As CadInsStili) As Double
        'stato diagramma
        Dim dgok As Boolean = ControllaDiag()

        Dim dtsol As Double
        Dim pdsv1 As Integer = -1, sdsv1 As Integer = -1, sprd As Integer = -1

        'distanza della soll. di calcolo
        dtsol = Double.PositiveInfinity
        Dim p0sv1 As G2dPunto = p0

        Call CadDistanzaPoliSoll(dgok, m_pdgr, m_tsol, False,
                                 p0, tr_rf,
                                 pdsv1, sdsv1, sprd, dtsol, p0sv1)

        ' This starts from +Infinity, so a miss returns +Infinity, larger than any real
        ' distance.
        Return dtsol
    End Function

    ''' <summary>
    ''' Ritorna la stringa delle informazioni dell'oggetto.
    ''' </summary>
    ''' <returns>Ritorna la stringa delle informazioni dell'oggetto.</returns>
    ''' <remarks></remarks>
    Private Function CadInfoStringa() As String
        Dim sb As New StringBuilder
        ' AppendFormat uses the current culture, so alt, ald and dy may be written with a
        ' comma as decimal separator.
        sb.AppendFormat("|tipodiag=soll|tsol={0}|alt={1}|ald={2}|dy={3}|ndg={4}|",
                        m_tsol, m_alt, m_ald, m_dy, m_pdgr.Length)
        For i As Integer = 0 To m_pdgr.Length - 1
            sb.AppendFormat("pdg{0}={1}|", i, m_pdgr(i))
            ' When texts exist, m_tdgr(i) is read for every diagram, so m_tdgr must be at
            ' least as long as m_pdgr. Together with the label loop, this means the two arrays
            ' have equal length.
            If Not m_tdgr Is Nothing Then
                sb.AppendFormat("tdg{0}={1}|", i, m_tdgr(i))
            End If
        Next
        Return sb.ToString
    End Function


    ''' <summary>
    ''' Ricerca il segmento presente nel diagramma a progetto 
    ''' nei pressi del punto p0 e ne ritorna la distanza.
    ''' </summary>
    ''' <param name="pf">Punto di riferimento.</param>
    ''' <returns>Ritorna la stringa informazioni dell'oggetto.</returns>
    ''' <remarks></remarks>
    Private Function CadInfoStringa(ByRef pf As G2dPunto, tr_rf As G2dTrasf) As String
        'stato diagramma
        Dim dgok As Boolean
        dgok = ControllaDiag()

        'dichiarazione variabili
        Dim dtsol As Double
        Dim pdsv1 As Integer = -1, sdsv1 As Integer = -1, sprd As Integer = -1

        'distanza della soll. di calcolo
        dtsol = Double.PositiveInfinity

        ' Unlike PrxDiagRes, pf is also passed uncopied as the last argument. Whatever the
        ' search writes there reaches the caller's point, even when an empty string is
        ' returned.
        Call CadDistanzaPoliSoll(dgok, m_pdgr, m_tsol, False,
                                 pf, tr_rf,
                                 pdsv1, sdsv1, sprd, dtsol, pf)

        ' Information is returned only when both a segment and a progressive were found.
        If sdsv1 >= 0 AndAlso sprd >= 0 Then
            'stringa informazioni
            Return String.Format("|idia={0}|pdia={1}|ppro={2}|",
                                 pdsv1, sdsv1, sprd)
        End If

        Return String.Empty

    End Function


    ''' <summary>
    ''' Controlla se il diagramma non è nullo.
    ''' </summary>
    ''' <returns>Ritorna True se il diagramma non è nullo.</returns>
    ''' <remarks></remarks>
    Friend Overrides Function ControllaDiag() As Boolean
        ' m_pdgr must not be Nothing, because its Length is read here.
        Dim dgok As Boolean = (m_ald > 0) AndAlso
                              (m_db.cd2_nrodgr > 0) AndAlso
                              (m_db.so2_nropro > 0) AndAlso
                              (m_pdgr.Length > 0)


        'inoltre tutto il vettore dei diagrammi di calcolo deve avere tutti
        'valori positivi.
        If dgok Then
            For i As Integer = 0 To m_pdgr.Length - 1
                ' A negative pointer marks an empty diagram, and one such entry makes the
                ' whole element undefined.
                If m_pdgr(i) < 0 Then
                    'diagramma vuoto
                    Return False
                End If
            Next
        End If

        Return dgok

    End Function

    ''' <summary>
    ''' Ritorna se il diagramma deve essere disegnato invertito.
    ''' </summary>
    ''' <returns>Ritorna se il diagramma deve essere disegnato invertito.</returns>
    ''' <remarks></remarks>
    Friend Overrides Function InvertiDiag() As Boolean
        ' Inversion depends only on the action type, so all diagrams of the element flip
        ' together.
        'determino se i diagrammi devono apparire invertiti
        Return m_db.so3_diag_invertito_(m_tsol)
    End Function

    ''' <summary>
    ''' The range is seeded from the first diagram and widened with the rest. This relies on
    ''' dgok guaranteeing at least one diagram. With dgok False the range stays 0 to 0, which
    ''' drawing treats as flat.
    ''' </summary>
    Friend Overrides Sub MinMax(dgok As Boolean, ByRef dmin As Double, ByRef dmax As Double)
        dmin = 0
        dmax = 0

        'min e max del singolo diagramma
        Dim max As Double, min As Double

        If dgok Then
            'inizializzo con il primo diagramma
            m_db.so3_minmax_diag(m_pdgr(0), m_tsol, dmin, dmax)

            'ricerca del minimo e del massimo sugli altri diagrammi
            For i As Integer = 1 To m_pdgr.Length - 1
                m_db.so3_minmax_diag(m_pdgr(i), m_tsol, min, max)
                dmin = Math.Min(dmin, min)
                dmax = Math.Max(dmax, max)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ritorna le informazioni dell'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property InfoStringa As String
        Get
            Return CadInfoStringa()
        End Get
    End Property


    ''' <summary>
    ''' Ritorna le informazioni dell'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function InfoStringaPunto(ByRef pf As G2dPunto, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As String
        Return CadInfoStringa(pf, tr_rf)
    End Function

    ''' <summary>
    ''' Calcola la minima distanza dell'oggetto dal punto p0.
    ''' </summary>
    ''' <param name="p0">Punto nei pressi dell'oggetto da cercare.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="tr">Trasformazione dal sistema di riferimento primario al foglio.</param>
    ''' <param name="ist">Set di stili di inserimento.</param>
    ''' <returns>Ritorna un doubel che rappresenta la minima 
    ''' distanza dell'oggetto dal punto di riferimento p0.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Distanza(p0 As G2dPunto,
                                       dis As WGdiDisegnatore,
                                       tr As G2dTrasf,
                                       ist As CadInsStili) As Double
        Return CadDistanza(p0, dis, tr, ist)
    End Function


    Protected Overrides Sub DisegnaElemento(dis As WGdiDisegnatore,
                                            tr_rf As G2dTrasf, tr_fd As G2dTrasf,
                                            ist As CadInsStili, opzd As Cad.OpzDisegno)
        Call CadDisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
    End Sub

    Public Overrides Function Clone() As CadElemento
        Dim elm As New PrxDiagSoll(m_db, m_pdgr, m_tdgr, m_tsol, m_alt, m_ald, m_dispr, m_dy)
        Return elm
    End Function
End Class

''' <summary>
''' Classe elemento CAD "diagramma sollecitazioni resistenti".
''' </summary>
''' <remarks></remarks>
Friend Class PrxDiagRes
    Inherits PrxDiagBase

    ''' <summary>
    ''' This element draws the resistance curves of one case and action type on a single scale.
    ''' It can add shaded areas, the matching design actions and the unverified zones.
    ''' </summary>
    Private m_pcas As Integer
    Private m_tsol As TipoSollecitazione
    ''' <summary>
    ''' These stay empty arrays until the constructor replaces them with the database lists.
    ''' </summary>
    Private m_pdgr() As Integer = New Integer() {}
    Private m_odia As OpzDiagrammi
    Private m_cpnv() As Integer = New Integer() {}

    ''' <summary>
    ''' Costruttore.
    ''' </summary>
    ''' <param name="db">Database</param>
    ''' <param name="pcas">Posizione caso</param>
    ''' <param name="tsol">Tipo sollecitazione</param>
    ''' <param name="odia">Opzioni diagrammi</param>
    ''' <param name="alt">Altezza etichetta diagramma</param>
    ''' <param name="ald">Altezza diagramma in unità reali</param>
    ''' <param name="dispr">Se visualizzare diagramma a progetto</param>
    ''' <param name="dy">Traslazione diagramma</param>
    ''' <remarks></remarks>
    Friend Sub New(db As DBTravPrec, pcas As Integer, tsol As TipoSollecitazione, odia As OpzDiagrammi, alt As Double, ald As Double, dispr As Boolean, dy As Double)
        MyBase.New(db, alt, ald, dispr, dy)

        ' The design-action list and the unverified zones are read from the database once,
        ' here, and are not refreshed afterwards.
        m_pcas = pcas
        m_tsol = tsol
        m_odia = odia

        'diagrammi delle sollecitazioni
        m_pdgr = m_db.so3_lista_diag_da_caso_aut_(m_pcas,
                                                  m_tsol)

        'zone non verificate
        m_cpnv = m_db.ve3_prognonveri_res_(m_pcas,
                                           m_tsol)

    End Sub

    ''' <summary>
    ''' Ritorna il caso.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property Caso() As Integer
        Get
            Return m_pcas
        End Get
    End Property

    ''' <summary>
    ''' Ritorna il tipo di sollecitazione.
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property Sollecitazione() As TipoSollecitazione
        Get
            Return m_tsol
        End Get
    End Property

    ''' <summary>
    ''' Ritorna il titolo dei diagrammi.
    ''' </summary>
    ''' <param name="abbr">Se il titolo deve essere abbreviato.</param>
    ''' <returns>Ritorna il titolo dei diagrammi delle sollecitazioni base.</returns>
    ''' <remarks></remarks>
    Friend Function TitoloDiag(abbr As Boolean) As String
        Return m_db.so3_diag_titolo_(m_tsol, abbr)
    End Function

    ''' <summary>
    ''' Ritorna il titolo dei diagrammi delle sollecitazioni.
    ''' </summary>
    ''' <param name="abbr">Se il titolo deve essere abbreviato</param>
    ''' <param name="vmin">Valore minimo del diagramma</param>
    ''' <param name="vmax">Valore massimo del diagramma</param>
    ''' <returns>Ritorna il titolo dei diagrammi delle sollecitazioni base</returns>
    ''' <remarks></remarks>
    Friend Function TitoloDiag(abbr As Boolean,
                               vmin As Double,
                               vmax As Double) As String
        Return m_db.so3_diag_titolo_(m_tsol, abbr, vmin, vmax)
    End Function

    ''' <summary>
    ''' Ritorna la polilinea di un diagramma delle sollecitazioni
    ''' base passato per indice.
    ''' </summary>
    ''' <param name="ind">Indice del diagramma delle sollecitazioni base.</param>
    ''' <returns>Ritorna la polilinea del diagramma base passato per indice.</returns>
    ''' <remarks></remarks>
    Friend Function PolilineaDiagSoll(ind As Integer, dbver As Boolean) As G2dPolilinea
        Return CadPolilineaDiagSoll(m_pdgr(ind), m_tsol, dbver)
    End Function


    ''' <summary>
    ''' Ritorna la polilinea del diagramma delle sollecitazioni resistenti.
    ''' </summary>
    ''' <param name="pdiag">Posizione diagramma nella lista.</param>
    ''' <returns>Ritorna la polilinea del diagramma delle sollecitazioni resistenti.</returns>
    ''' <remarks></remarks>
    Friend Function PolilineaDiagRes(pdiag As Integer) As G2dPolilinea
        ' pdiag selects a single resistance curve, for example 0 or 1 for the two bending
        ' curves.
        Return CadPolilineaDiagRes(m_tsol, m_db.cs2_pstep(m_pcas),
                                   pdiag)
    End Function

    ''' <summary>
    ''' Disegna l'elemento sul foglio di disegno.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="tr_rf">Trasformazione dal sistema di riferimento primario al sistema di riferimento finale (ancora da definire).</param>
    ''' <param name="tr_fd">Trasformazione dal sistema di riferimento finale al foglio.</param>
    ''' <param name="ist">Set di stili di inserimento.</param>
    ''' <param name="opzd">Opzioni di disegno.</param>
    ''' <remarks></remarks>
    Private Sub CadDisegnaElemento(dis As WGdiDisegnatore,
                                   tr_rf As G2dTrasf, tr_fd As G2dTrasf,
                                   ist As CadInsStili, opzd As Cad.OpzDisegno)

        'punti base
        Dim pmin As G2dPunto, pmax As G2dPunto
        Dim amax As Double, amin As Double
        Dim col1 As Color, col2 As Color
        Dim diainv As Boolean

        Dim dgok As Boolean = ControllaDiag()
        CadPuntiBase(pmin, pmax)

        Dim dmax As Double, dmin As Double

        'poligono del contorno 
        Dim dsol As G2dPoligono

        'retini delle aree di resistenza e del contorno
        Dim rar0 As CadStileRetino, rar1 As CadStileRetino, rar2 As CadStileRetino
        Dim rar3 As CadStileRetino, rar4 As CadStileRetino, rar5 As CadStileRetino
        Dim src As CadStileRetino

        'stile delle etichette
        Dim ste As CadStileTesto

        'stile del contorno delle aree di resistenza
        Dim sar As CadStileTratto

        'stile contorno
        Dim scn As New CadStileTratto
        src = New CadStileRetino
        CadImpostaStileContorno((pmax.x - pmin.x), scn, src)

        'stile della poligonale della resistenza
        Dim sdr As CadStileTratto

        'stile della poligonale della soll. di calcolo
        Dim sds As New CadStileTratto
        CadImpostaStileDiagSoll((pmax.x - pmin.x), sds)

        sdr = New CadStileTratto
        CadImpostaStileDiagRes((pmax.x - pmin.x), sdr)

        ste = New CadStileTesto
        CadImpostaStileEtichetta((pmax.x - pmin.x), ste)

        sar = New CadStileTratto
        rar0 = New CadStileRetino
        rar1 = New CadStileRetino
        rar2 = New CadStileRetino
        rar3 = New CadStileRetino
        rar4 = New CadStileRetino
        rar5 = New CadStileRetino

        ' col1 and col2 colour the design-action curves. col2 stays green for action types
        ' other than MomZ and TagY, and those types also leave the area styles at their
        ' defaults.
        col2 = Color.Green
        col1 = g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv0)

        Select Case m_tsol
            Case TipoSollecitazione.MomZ
                col2 = g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dm0)
                CadImpostaStileAreaMomRes((pmax.x - pmin.x), sar, rar0)

            Case TipoSollecitazione.TagY
                col2 = g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_kt0)
                ' TagY prepares six area hatches, one per shear mechanism drawn below; MomZ
                ' uses rar0 only.
                CadImpostaStileAreaTagRes((pmax.x - pmin.x), sar, rar0, rar1, rar2, rar3, rar4, rar5)
        End Select

        'determino se i diagrammi devono apparire invertiti
        diainv = InvertiDiag()

        'poligono contorno
        dsol = New G2dPoligono(4)
        Call CadContornoDiag(dsol, pmin, pmax)
        Call Cad.DisegnaPoligono(dis, dsol,
                                 tr_rf, tr_fd,
                                 Color.Black, scn, src, opzd)

        'default dei parametri per il disegno del diagramma
        dmin = 0
        dmax = 0
        amin = 0
        amax = 0
        Call MinMax(dgok, dmin, dmax, amin, amax)

        If dgok Then
            ' The title quotes amin and amax, which is the design-action range, not the
            ' drawing range that also holds resistance. With design actions hidden it shows 0
            ' and 0.
            Call CadDisegnaTitolo(TitoloDiag(True, amin, amax),
                                  dis, tr_rf, tr_fd, opzd)
        Else
            Call CadDisegnaTitolo(TitoloDiag(True) & " - NON DEFINITO",
                                  dis, tr_rf, tr_fd, opzd)
        End If

        'controllo i diagrammi da visualizzare
        Select Case m_tsol
            Case TipoSollecitazione.MomZ
                ' After the frame and title, drawing stops when nothing is selected for this
                ' action type. The frame and title are always drawn.
                If Not m_odia.MomZSoll AndAlso Not m_odia.MomZRes Then
                    Exit Sub
                End If
            Case TipoSollecitazione.TagY
                If Not m_odia.TagYSoll AndAlso m_odia.TagYResNessuno() Then
                    Exit Sub
                End If
        End Select

        If dgok Then
            ' dgr is sized for two points per verification progressive and reused for every
            ' area polygon.
            Dim dgr As New G2dPoligono(2 * m_db.ve2_nropro)
            Dim sca As Double
            Dim i As Integer
            Dim diagSegmVuoto As G2dSegmento

            'calcolo la scala massima, e disegno i diagrammi nella direzione
            'del valore maggiore
            If dmin < dmax Then

                ' Resistance and design actions share one scale, taken from the combined
                ' range, so their values can be compared at any progressive. Example: ald = 2
                ' over -300 to 500 gives 2 / 800 = 0.0025 per unit of action.
                sca = m_ald / (dmax - dmin)

                'disegno eventualmente il poligono chiuso pieno del diagramma della resistenza
                Select Case m_tsol
                    Case TipoSollecitazione.MomZ

                        'diagramma di resistenza a momento
                        If m_odia.MomZRes Then

                            ' Filled areas are drawn before any curve. The resistance
                            ' polylines, design actions, zones and zero line drawn later then
                            ' stay visible over the fill.
                            If g_dp.ParGlo(0).ParBoolean(OpzioniPsStat.dpsstat_rescont) Then
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        0,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar0, opzd)
                            End If

                            'diagramma
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        0,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_resc),
                                                        sdr, opzd)


                            ' Resistance curves come in pairs of consecutive indices drawn in
                            ' the same colour; for bending the pair is 0 and 1.
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        1,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_resc),
                                                        sdr, opzd)

                        End If

                    Case TipoSollecitazione.TagY

                        If g_dp.ParGlo(0).ParBoolean(OpzioniPsStat.dpsstat_rescont) Then
                            If m_odia.TagY_VRdSS Then
                                ' Each enabled shear mechanism fills its area from the even
                                ' index of its pair (0, 2, 4, 6, 8, 10), with hatches rar0 to
                                ' rar5 in that order.
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        0,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar0, opzd)
                            End If

                            If m_odia.TagY_VRdCS Then
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        2,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar1, opzd)
                            End If

                            If m_odia.TagY_VRcd Then
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        4,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar2, opzd)
                            End If

                            If m_odia.TagY_VRsd Then
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        6,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar3, opzd)
                            End If

                            If m_odia.TagY_VRdSP Then
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        8,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar4, opzd)
                            End If

                            If m_odia.TagY_VRdIN Then
                                Call CadPoligonoDiagRes(dgr,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        10,
                                                        pmin, pmax,
                                                        diainv, sca, dmin, dmax)
                                Call Cad.DisegnaPoligono(dis, dgr,
                                                         tr_rf, tr_fd,
                                                         Color.Black, sar, rar5, opzd)
                            End If

                        End If

                        If m_odia.TagY_VRdSS Then
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        0,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv1),
                                                        sdr, opzd)


                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        1,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv1),
                                                        sdr, opzd)

                        End If

                        If m_odia.TagY_VRdCS Then
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        2,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv2),
                                                        sdr, opzd)


                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        3,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv2),
                                                        sdr, opzd)

                        End If

                        If m_odia.TagY_VRcd Then
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        4,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv3),
                                                        sdr, opzd)


                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        5,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv3),
                                                        sdr, opzd)

                        End If

                        If m_odia.TagY_VRsd Then
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        6,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv11),
                                                        sdr, opzd)


                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        7,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv11),
                                                        sdr, opzd)

                        End If

                        If m_odia.TagY_VRdSP Then
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        8,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv12),
                                                        sdr, opzd)


                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        9,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv12),
                                                        sdr, opzd)

                        End If

                        ' This pair also depends on co3_presente_ for the current step. And
                        ' evaluates both sides, so co3_presente_ is called even when
                        ' TagY_VRdIN is off.
                        If m_odia.TagY_VRdIN And m_db.co3_presente_(m_db.cs2_pstep(m_pcas), False) Then
                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        10,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv13),
                                                        sdr, opzd)


                            Call CadDisegnaPolilineaRes(dis,
                                                        m_tsol, m_db.cs2_pstep(m_pcas),
                                                        11,
                                                        pmin, pmax,
                                                        dmin, dmax, sca, diainv,
                                                        tr_rf, tr_fd,
                                                        g_dp.ParGlo(0).ParColor(OpzioniPsStat.dpsstat_dv13),
                                                        sdr, opzd)

                        End If

                End Select

                'diagrammi delle sollecitazioni di calcolo, se richiesti
                If (m_tsol = TipoSollecitazione.MomZ AndAlso m_odia.MomZSoll) OrElse
                   (m_tsol = TipoSollecitazione.TagY AndAlso m_odia.TagYSoll) Then
                    For i = 0 To m_pdgr.Length - 1
                        Call CadDisegnaPolilineaSol(dis, m_pcas, m_pdgr(i), m_tsol, True,
                                                    pmin, pmax,
                                                    diainv, sca, dmin, dmax,
                                                    tr_rf, tr_fd,
                                                    col2, col1,
                                                    sds, opzd)
                    Next
                End If

                ' The unverified zones come from the list read in the constructor.
                If g_dp.ParGlo(0).ParBoolean(OpzioniPsStat.dpsstat_zonenonverif) Then
                    Call CadDisegnaZoneNonVeri(m_cpnv,
                                               dis,
                                               tr_rf, tr_fd, opzd)
                End If

                Call CadDisegnaLineaZero(dmin, dmax, sca, diainv,
                                         dis, tr_rf, tr_fd, opzd)
                ' Ticks follow the verification progressives here, while PrxDiagSoll marks the
                ' design-action progressives.
                Call CadDisegnaProgressiveVer(dis, tr_rf, tr_fd, opzd)

            Else

                ' For a flat range, a horizontal segment at mid-height replaces the curves,
                ' which keeps the scale free of a zero divisor.
                diagSegmVuoto = New G2dSegmento
                diagSegmVuoto.p0 = New G2dPunto(m_db.so2_progre(0), pmin.y + 0.5 * m_ald)
                diagSegmVuoto.p1 = New G2dPunto(m_db.so2_progre(m_db.so2_nropro - 1), pmin.y + 0.5 * m_ald)
                Call Cad.DisegnaSegmento(dis, diagSegmVuoto,
                                         tr_rf, tr_fd,
                                         col2, sds, opzd)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Ricerca il segmento presente nel diagramma a progetto 
    ''' nei pressi del punto p0 e ne ritorna la distanza.
    ''' </summary>
    ''' <param name="p0">Punto di riferimento.</param>
    ''' <returns>Ritorna la distanza dal segmento a progetto 
    ''' nei pressi del punto p0.</returns>
    ''' <remarks></remarks>
    Private Function CadDistanza(p0 As G2dPunto,
                                 dis As WGdiDisegnatore,
                                 tr_rf As G2dTrasf,
                                 ist As CadInsStili) As Double
        'stato diagramma
        Dim dgok As Boolean = ControllaDiag()

        Dim dtres As Double, dtsol As Double
        Dim pdsv1 As Integer = -1, sdsv1 As Integer = -1, sprd As Integer = -1
        Dim pdsv2 As Integer = -1, sdsv2 As Integer = -1

        'distanza della soll. di calcolo
        dtsol = Double.PositiveInfinity
        ' Separate copies of p0 receive each search's nearest point, which leaves p0
        ' unchanged.
        Dim p0sv1 As G2dPunto = p0

        'resistenza
        dtres = Double.PositiveInfinity
        Dim p0sv2 As G2dPunto = p0

        'sollecitazioni
        If (m_tsol = TipoSollecitazione.MomZ AndAlso m_odia.MomZSoll) OrElse
           (m_tsol = TipoSollecitazione.TagY AndAlso m_odia.TagYSoll) Then
            ' Hidden design actions are not searched, so a pick cannot land on a curve that is
            ' not drawn.
            Call CadDistanzaPoliSoll(dgok, m_pdgr, m_tsol, True,
                                     p0, tr_rf,
                                     pdsv1, sdsv1, sprd, dtsol, p0sv1)
        End If

        'resistenza
        Call CadDistanzaPoliRes(dgok, m_tsol, m_db.cs2_pstep(m_pcas), m_odia,
                                p0, tr_rf,
                                pdsv2, sdsv2, dtres, p0sv2)

        'distanza minima
        ' The result is +Infinity when neither search finds anything, because both distances
        ' start there.
        Return Math.Min(dtsol, dtres)
    End Function

    ''' <summary>
    ''' Ritorna la stringa delle informazioni dell'elemento.
    ''' </summary>
    ''' <returns>Ritorna la stringa delle informazioni dell'elemento.</returns>
    ''' <remarks></remarks>
    Private Function CadInfoStringa() As String
        Dim sb As New StringBuilder

        ' AppendFormat uses the current culture, so alt, ald and dy may be written with a
        ' comma as decimal separator. Unlike PrxDiagSoll, no texts are appended.
        sb.AppendFormat(
            "|tipodiag=res|pcas={0}|tsol={1}|alt={2}|ald={3}|dy={4}|ndg={5}|",
                        m_pcas, m_tsol, m_alt, m_ald, m_dy, m_pdgr.Length)

        For i As Integer = 0 To m_pdgr.Length - 1
            sb.AppendFormat("pdg{0}={1}|", i, m_pdgr(i))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Ritorna la stringa delle informazioni dell'elemento.
    ''' </summary>
    ''' <param name="pf">Punto base del diagramma a progetto o delle resistenze.</param>
    ''' <returns>Ritorna la stringa delle informazioni dell'elemento.</returns>
    ''' <remarks></remarks>
    Private Function CadInfoStringa(ByRef pf As G2dPunto, tr_rf As G2dTrasf) As String
        'stato diagramma
        Dim dgok As Boolean = ControllaDiag()

        'dichiarazione variabili
        Dim dtres As Double
        Dim dtsol As Double, pdsv1 As Integer = -1, sdsv1 As Integer = -1,
            sprd As Integer = -1,
            pdsv2 As Integer = -1, sdsv2 As Integer = -1

        'distanza della soll. di calcolo
        dtsol = Double.PositiveInfinity
        ' pf1 and pf2 keep the nearest point of each search apart. pf is overwritten only with
        ' the winning point, and only when that search returned valid indices.
        Dim pf1 As G2dPunto = pf

        'resistenza
        dtres = Double.PositiveInfinity
        Dim pf2 As G2dPunto = pf


        'sollecitazioni
        If (m_tsol = TipoSollecitazione.MomZ AndAlso m_odia.MomZSoll) OrElse
           (m_tsol = TipoSollecitazione.TagY AndAlso m_odia.TagYSoll) Then
            ' This uses the same visibility rule as CadDistanza, so picking and the
            ' information string agree.
            Call CadDistanzaPoliSoll(dgok, m_pdgr, m_tsol, True,
                                     pf, tr_rf,
                                     pdsv1, sdsv1, sprd, dtsol, pf1)
        End If

        'resistenza
        Call CadDistanzaPoliRes(dgok, m_tsol, m_db.cs2_pstep(m_pcas), m_odia,
                                pf, tr_rf,
                                pdsv2, sdsv2, dtres, pf2)

        'distanza minima
        If dtsol <= dtres Then
            'polilinea di calcolo
            If sdsv1 >= 0 AndAlso sprd >= 0 Then
                'restituisco il punto della poli di calcolo
                'che rappresenta la distanza minima
                pf = pf1

                'stringa informazioni
                Return String.Format("|idia={0}|pdia={1}|ppro={2}|",
                                     pdsv1, sdsv1, sprd)
            End If

        Else
            'se minore della resistenza
            If pdsv2 >= 0 AndAlso sdsv2 >= 0 Then
                'restituisco il punto della poli di resistenza
                'che rappresenta la distanza minima
                pf = pf2

                'stringa informazioni
                Return String.Format("|pdiag={0}|ppro={1}|", pdsv2, sdsv2)

            End If

        End If

        ' This is also reached when the closer search has no valid indices; the other search
        ' is not tried then. Ties go to the design-action curve. A design-action result
        ' reports idia, pdia and ppro, while a resistance result reports pdiag and ppro, so
        ' readers tell them apart by the keys.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Controlla se il diagramma non è nullo.
    ''' </summary>
    ''' <returns>Ritorna True se il diagramma non è nullo.</returns>
    ''' <remarks></remarks>
    Friend Overrides Function ControllaDiag() As Boolean
        ' Beyond the checks in PrxDiagSoll, verification progressives must also exist, because
        ' the area polygon is sized from ve2_nropro.
        If m_ald <= 0 OrElse m_db.cd2_nrodgr <= 0 OrElse m_db.so2_nropro <= 0 OrElse m_db.ve2_nropro <= 0 OrElse m_pdgr.Length <= 0 Then
            Return False
        End If

        'inoltre tutto il vettore dei diagrammi di calcolo deve avere tutti
        'valori positivi.
        For i As Integer = 0 To m_pdgr.Length - 1
            ' A negative pointer marks an empty diagram, and one such entry disables the whole
            ' element.
            If m_pdgr(i) < 0 Then
                'diagramma vuoto
                Return False
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Ritorna se il diagramma deve essere disegnato invertito.
    ''' </summary>
    ''' <returns>Ritorna se il diagramma deve essere disegnato invertito.</returns>
    ''' <remarks></remarks>
    Friend Overrides Function InvertiDiag() As Boolean
        'determino se i diagrammi devono apparire invertiti
        Return m_db.so3_diag_invertito_(m_tsol)
    End Function


    ''' <summary>
    ''' Ritorna il minimo e massimo della sollecitazione.
    ''' </summary>
    ''' <param name="dgok">Se il diagramma è definito</param>
    ''' <param name="dmin">Minimo della sollecitazione</param>
    ''' <param name="dmax">Massimo della sollecitazione</param>
    ''' <param name="amin">Minimo delle aree di diagramma</param>
    ''' <param name="amax">Massimo delle aree di diagramma</param>
    ''' <remarks></remarks>
    Private Overloads Sub MinMax(dgok As Boolean,
                                 ByRef dmin As Double, ByRef dmax As Double,
                                 ByRef amin As Double, ByRef amax As Double)
        'min e max del singolo diagramma
        Dim max As Double, min As Double

        dmin = 0
        dmax = 0

        amin = 0
        amax = 0

        If Not dgok Then Exit Sub

        'min e max a progetto
        Dim pr4 As Boolean = False

        Dim pstep As Integer = m_db.cs2_pstep(m_pcas)

        ' pr4 takes the result of the resistance range lookup. Any other action type leaves it
        ' False, so only the design actions set the range.
        Select Case m_tsol
            Case TipoSollecitazione.MomZ
                pr4 = m_db.ve3_minmax_mz_res(pstep, m_odia, dmin, dmax)

            Case TipoSollecitazione.TagY
                pr4 = m_db.ve3_minmax_vy_res(pstep, m_odia, dmin, dmax)
        End Select

        'ricerca del minimo e del massimo su tutti i diagrammi,
        'solo se le sollecitazioni sono visualizzate
        If (m_tsol = TipoSollecitazione.MomZ AndAlso m_odia.MomZSoll) OrElse
           (m_tsol = TipoSollecitazione.TagY AndAlso m_odia.TagYSoll) Then

            ' When design actions are hidden, amin and amax stay at 0 and the range comes from
            ' resistance alone. If there is no resistance range either, the range stays 0 to 0
            ' and the flat branch is drawn.
            For i As Integer = 0 To m_pdgr.Length - 1
                'min e max del singolo diagramma
                m_db.so3_minmax_diag(m_pdgr(i), m_tsol, min, max)

                If i = 0 Then
                    amin = min
                    amax = max
                Else
                    amin = Math.Min(min, amin)
                    amax = Math.Max(max, amax)
                End If

                'aggiorna il minimo e massimo anche per le sollecitazioni a progetto
                If Not pr4 Then
                    ' Only on the first pass when no resistance range was obtained: the design
                    ' range seeds dmin and dmax, so the zeros set above never act as bounds.
                    ' Example: diagrams spanning 40 to 90 give dmin = 40 and dmax = 90, not 0
                    ' to 90.
                    dmin = amin
                    dmax = amax
                    pr4 = True
                End If
                ' dmin and dmax cover both resistance and design actions, while amin and amax
                ' cover design actions only. Example: resistance from -300 to 500 and design
                ' from -120 to 80 give dmin = -300, dmax = 500, amin = -120, amax = 80.
                dmin = Math.Min(dmin, amin)
                dmax = Math.Max(dmax, amax)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Ritorna il minimo e massimo della sollecitazione.
    ''' </summary>
    ''' <param name="dgok">Se il diagramma è definito</param>
    ''' <param name="dmin">Minimo della sollecitazione</param>
    ''' <param name="dmax">Massimo della sollecitazione</param>
    ''' <remarks></remarks>
    Friend Overrides Sub MinMax(dgok As Boolean, ByRef dmin As Double, ByRef dmax As Double)
        Dim amax As Double, amin As Double
        Call MinMax(dgok, dmin, dmax, amin, amax)
    End Sub

    ''' <summary>
    ''' Ritorna le informazioni dell'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property InfoStringa() As String
        Get
            Return CadInfoStringa()
        End Get
    End Property

    ''' <summary>
    ''' Ritorna le informazioni dell'oggetto.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function InfoStringaPunto(ByRef pf As G2dPunto, dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As String
        Return CadInfoStringa(pf, tr_rf)
    End Function

    ''' <summary>
    ''' Calcola la minima distanza dell'oggetto dal punto p0.
    ''' </summary>
    ''' <param name="p0">Punto nei pressi dell'oggetto da cercare.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="tr">Trasformazione dal sistema di riferimento primario al foglio.</param>
    ''' <param name="ist">Set di stili di inserimento.</param>
    ''' <returns>Ritorna un doubel che rappresenta la minima 
    ''' distanza dell'oggetto dal punto di riferimento p0.</returns>
    ''' <remarks></remarks>
    Public Overrides Function Distanza(p0 As G2dPunto,
                                       dis As WGdiDisegnatore,
                                       tr As G2dTrasf,
                                       ist As CadInsStili) As Double
        Return CadDistanza(p0, dis, tr, ist)
    End Function


    Protected Overrides Sub DisegnaElemento(dis As WGdiDisegnatore,
                                            tr_rf As G2dTrasf, tr_fd As G2dTrasf,
                                            ist As CadInsStili, opzd As Cad.OpzDisegno)
        Call CadDisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
    End Sub

    Public Overrides Function Clone() As CadElemento
        ' This rebuilds through the constructor, so the diagram list and unverified zones are
        ' read again from the database rather than copied.
        Dim elm As New PrxDiagRes(m_db, m_pcas, m_tsol, m_odia, m_alt, m_ald, m_dispr, m_dy)

        Return elm
    End Function

End Class
