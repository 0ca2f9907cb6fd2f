Imports MideVan

''' <summary>
''' Base comune fra i diversi oggetti "diagramma": 
''' M(prog), T(prog),M(punto), N/M/T(punto, step)
''' </summary>
Friend MustInherit Class PrxDiagBase
    Inherits CadElemento

#Region "Dati membro"
    '''<summary>Database di riferimento</summary>
    Protected m_db As DBTravPrec

    '''<summary>Altezza delle etichette e dei titoli</summary>
    Protected m_alt As Double

    '''<summary>Altezza di un diagramma</summary>
    Protected m_ald As Double

    '''<summary>Spostamento verticale dell'intero aggregato (extra)</summary>
    Protected m_dy As Double

    '''<summary>Richiesta visualizzazione progressive</summary>
    Protected m_dispr As Boolean
#End Region

#Region "Costruzione"
    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <param name="db">Database di riferimento</param>
    ''' <param name="alt">Altezza delle etichette e dei titoli</param>
    ''' <param name="ald">Altezza di un diagramma</param>
    ''' <param name="dispr">Richiesta visualizzazione progressive</param>
    ''' <param name="dy">Spostamento verticale dell'intero aggregato</param>
    Friend Sub New(ByVal db As DBTravPrec, ByVal alt As Double, ByVal ald As Double, _
        ByVal dispr As Boolean, ByVal dy As Double)
        ' m_ald is the band height the value range is scaled onto. m_alt sizes the titles, and
        ' m_dy shifts every point vertically through CadPuntiBase.
        m_db = db
        m_alt = alt
        m_ald = ald
        m_dy = dy
        m_dispr = dispr
    End Sub
#End Region

#Region "Accesso ai dati membro"
    ''' <summary>
    ''' Accesso al database
    ''' </summary>
    ''' <value>Database</value>
    Friend ReadOnly Property DataBase() As DBTravPrec
        Get
            Return m_db
        End Get
    End Property
#End Region

#Region "Metodi da ridefinire"
    ''' <summary>
    ''' Controlla se il diagramma rappresentabile nelle coordinate attuali:
    ''' il diagramma rappresenta grandezze di senso invariante indipendentemente
    ''' dalla posizione delle caso
    ''' </summary>
    ''' <returns>Vero se rappresentabile</returns>
    Friend MustOverride Function ControllaDiag() As Boolean

    ''' <summary>
    ''' Controlla se il diagramma andrebbe rappresentato col
    ''' crescente verso il basso
    ''' </summary>
    ''' <returns>Vero se il verso è invertito</returns>
    Friend MustOverride Function InvertiDiag() As Boolean

    ''' <summary>
    ''' Calcola i valori estremi del diagramma, da impiegare come minimo e massimo nella
    ''' rappresentazione grafica
    ''' </summary>
    ''' <param name="dgok">Vero se il diagramma è rappresentabile nelle coordinate attuali</param>
    ''' <param name="dmin">Valore minimo</param>
    ''' <param name="dmax">Valore massimo</param>
    Friend MustOverride Sub MinMax(ByVal dgok As Boolean, ByRef dmin As Double, ByRef dmax As Double)

#End Region

#Region "Interfaccia comune con oggetto CadElemento"
    ''' <summary>
    ''' Posizione del punto "gancio" per il diagramma
    ''' </summary>
    Friend Function PuntoTitoloDiag() As G2dPunto
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)
        ' The anchor is the top-left corner of the diagram band, m_ald above the base.
        Return p0t.Traslato(0, m_ald)

    End Function

    ''' <summary>
    ''' Posizione dei bordi del diagramma
    ''' </summary>
    Friend Function ContornoDiag() As G2dPoligono
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)
        ' Four vertices: the base from p0t.x to p1t.x, and the top m_ald above it.
        Dim pol As New G2dPoligono(4)
        CadContornoDiag(pol, p0t, p1t)
        Return pol
    End Function

    ''' <summary>
    ''' Linea dello zero
    ''' </summary>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <returns>La retta richiesta</returns>
    Friend Function SegmentoLineaZero(ByVal sca As Double, ByVal dmin As Double, ByVal dmax As Double) As G2dSegmento
        'Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        ' Unlike CadDisegnaLineaZero there is no range check here. With 0 outside dmin–dmax, the
        ' segment lies outside the diagram band.
        CadPuntiBase(p0t, p1t)

        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()

        Dim retz As New G2dSegmento
        CadSegmentoLineaZero(retz, p0t, p1t, dginv, sca, dmin, dmax)
        Return retz

    End Function

#End Region

#Region "Base vista - disegno"
    ''' <summary>
    ''' Disegno dell'etichetta che funge anche da titolo del diagramma
    ''' </summary>
    ''' <param name="s">Stringa</param>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="opzd">Opzioni per il disegno</param>
    Protected Sub CadDisegnaTitolo(ByVal s As String, ByVal dis As WGdiDisegnatore, _
        ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
        Dim stl As New CadStileTesto
        ' Text height is 0.75 × m_alt, e.g. 3 for m_alt = 4, which leaves a margin inside the
        ' m_alt-high box.
        CadImpostaStileTitolo(stl)

        ' Casella del titolo
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Punto di "aggancio" per il titolo
        Dim pa As G2dPunto = PuntoTitoloDiag()

        ' The box is as wide as the diagram and m_alt high, anchored with SopraSinistra at the
        ' band's top-left corner. CadLimiti reserves that m_alt strip at the left end.
        Cad.DisegnaCasellaTesto(dis, pa, p1t.x - p0t.x, m_alt, s, 0, G2d.Allineamento.SopraSinistra, _
            0, G2d.MarginiRett.Zero, _
            tr_rf, tr_fd, Color.Black, stl, opzd)
    End Sub

    ''' <summary>
    ''' Disegno per delle zone non verificate con "macchie" rettangolari nere, con bordo
    ''' </summary>
    ''' <param name="cpnv">Coppie degli indici per delimitare le zone non verificate</param>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="opzd">Opzioni per il disegno</param>
    Protected Sub CadDisegnaZoneNonVeri(ByVal cpnv() As Integer, ByVal dis As WGdiDisegnatore, _
        ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        Dim stt As New CadStileTratto
        Dim str As New CadStileRetino
        ' Both overloads are applied. The stroke overload hides the border, so only the dotted
        ' fill shows.
        CadImpostaStileZoneNonVeri(p1t.x - p0t.x, stt)
        CadImpostaStileZoneNonVeri(p1t.x - p0t.x, str)

        Dim pol As New G2dPoligono(4)
        CadContornoDiag(pol, p0t, p1t)

        ' cpnv holds start/end index pairs. A trailing odd index is ignored, and an empty array
        ' draws nothing.
        For i As Integer = 0 To cpnv.Length - 2 Step 2
            Dim x0, x1 As Double
            If cpnv(i) > 0 Then
                ' A zone starts halfway between its first progressive and the previous one, so
                ' adjacent zones meet without a gap. At index 0 it starts on the progressive
                ' itself. Example: progressives 0, 2, 4, 6 and the pair (1, 2) give a band from x
                ' = 1 to x = 5.
                x0 = 0.5 * (m_db.ve2_progre(cpnv(i)) + m_db.ve2_progre(cpnv(i) - 1))
            Else
                x0 = m_db.ve2_progre(cpnv(i))
            End If
            ' At the last progressive there is no next one, so the zone ends on the progressive
            ' itself.
            If cpnv(i + 1) < m_db.ve2_nropro - 1 Then
                x1 = 0.5 * (m_db.ve2_progre(cpnv(i + 1)) + m_db.ve2_progre(cpnv(i + 1) + 1))
            Else
                x1 = m_db.ve2_progre(cpnv(i + 1))
            End If
            ' Only x is replaced. y comes from the full-height contour, so each zone covers the
            ' whole band. Vertices 0 and 3 form the left side and 1 and 2 the right side, in the
            ' order CadContornoDiag sets.
            pol.Vertice(0) = New G2dPunto(x0, pol.Vertice(0).y)
            pol.Vertice(1) = New G2dPunto(x1, pol.Vertice(1).y)
            pol.Vertice(2) = New G2dPunto(x1, pol.Vertice(2).y)
            pol.Vertice(3) = New G2dPunto(x0, pol.Vertice(3).y)
            Cad.DisegnaPoligono(dis, pol, tr_rf, tr_fd, Color.Black, stt, str, opzd)
        Next

    End Sub

    ''' <summary>
    ''' Disegno delle linee che rappresentano le progressive verificate
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="opzd">Opzioni per il disegno</param>
    Protected Sub CadDisegnaProgressiveVer(ByVal dis As WGdiDisegnatore, _
        ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
        ' Progressive lines are drawn only when dispr was requested in the constructor.
        If Not m_dispr Then Return

        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        Dim str As New CadStileTratto
        ' Thickness is proportional to the diagram length p1t.x - p0t.x.
        CadImpostaStileProgressive(p1t.x - p0t.x, str)
        Dim seg As New G2dSegmento

        ' One vertical line per verification progressive, across the full band height.
        For i As Integer = 0 To m_db.ve2_nropro - 1
            CadSegmentoProgressivaVeri(seg, i, p0t, p1t)
            ' Progressives whose origin string contains pn3_vis_selpro are drawn in red, the rest
            ' in light grey.
            If InStr(m_db.ve2_origine(i), pn3_vis_selpro) > 0 Then
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, Color.Red, str, opzd)
            Else
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, Color.LightGray, str, opzd)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disegno delle linee che rappresentano le progressive soll. ordinarie
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="opzd">Opzioni per il disegno</param>
    Protected Sub CadDisegnaProgressiveSoll(ByVal dis As WGdiDisegnatore, _
        ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
        If Not m_dispr Then Return

        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        Dim str As New CadStileTratto
        CadImpostaStileProgressive(p1t.x - p0t.x, str)
        Dim seg As New G2dSegmento

        ' Solicitation progressives are always light grey; no selection is highlighted here.
        For i As Integer = 0 To m_db.so2_nropro - 1
            CadSegmentoProgressivaSoll(seg, i, p0t, p1t)
            Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, Color.LightGray, str, opzd)
        Next
    End Sub


    ''' <summary>
    ''' Disegno della linea che rappresenta lo zero dei valori diagramma
    ''' </summary>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="opzd">Opzioni per il disegno</param>
    Protected Sub CadDisegnaLineaZero(ByVal dmin As Double, ByVal dmax As Double, _
        ByVal sca As Double, ByVal dginv As Boolean, _
        ByVal dis As WGdiDisegnatore, _
        ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
        ' -- Linea che rappresenta lo zero dei momenti
        If dmin <= 0 AndAlso 0 <= dmax Then
            ' Punti estremi senza scostamento verticale 
            Dim p0t, p1t As G2dPunto
            ' Reached only when zero falls within dmin–dmax; otherwise the line would lie outside
            ' the band.
            CadPuntiBase(p0t, p1t)

            Dim str As New CadStileTratto
            CadImpostaStileLinea0(p1t.x - p0t.x, str)
            Dim seg As New G2dSegmento

            ' The line spans the first to the last solicitation progressive, not p0t.x to p1t.x.
            CadSegmentoLineaZero(seg, p0t, p1t, dginv, sca, dmin, dmax)
            ' Allunga leggermente il segmento per rimarcare la punta delle curve
            seg.p0 = seg.p0.Traslato(-0.01 * seg.Lunghezza, 0)

            Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, Color.Gray, str, opzd)
        End If
    End Sub

    ''' <summary>
    ''' Disegno di una "polilinea" che rappresenta un diagramma di sollecitazione
    ''' resistente discreto, massimo valore del diagramma
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="pdiag">Puntatore al diagramma (0-7)</param>
    ''' <param name="p0t">Primo estremo del segmento</param>
    ''' <param name="p1t">Secondo estremo del segmento</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="cl">Colore del simbolo</param>
    ''' <param name="sttr">Stile "tratto"</param>
    ''' <param name="opzd">Opzioni di disegno</param>
    Protected Sub CadDisegnaPolilineaRes(ByVal dis As WGdiDisegnatore, ByVal tsol As TipoSollecitazione, _
                                         ByVal pstep As Integer, ByVal pdiag As Integer, _
                                         ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
                                         ByVal dmin As Double, ByVal dmax As Double, _
                                         ByVal sca As Double, ByVal dginv As Boolean, _
                                         ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                         ByVal cl As Color, ByVal sttr As CadStileTratto, _
                                         ByVal opzd As Cad.OpzDisegno)
        'Banale controllo: linea parallela all'asse x in corrispondenza dello 0
        Dim fz As Boolean = True
        ' fz stays True only when every resistance value is exactly zero. It decides whether
        ' segments on the zero line are kept.
        For i As Integer = 0 To m_db.ve2_nropro - 1
            If m_db.ve3_valore_res_(tsol, pstep, i, pdiag) <> 0 Then
                fz = False
                Exit For
            End If
        Next
        ' Computed once with the same formula as the diagram points, so the exact comparisons
        ' below are meaningful.
        Dim qz As Double = CadQuotaLineaZero(p0t, dginv, sca, dmin)

        ' Segmento generico della polilinea
        Dim seg As New G2dSegmento
        ' Vero se primo segmento
        Dim fp As Boolean = True

        For i As Integer = 0 To m_db.ve2_nropro - 2
            seg.p0 = CadPuntoDiagRes(tsol, pstep, i, pdiag, p0t, p1t, dginv, sca, dmin, dmax)
            seg.p1 = CadPuntoDiagRes(tsol, pstep, i + 1, pdiag, p0t, p1t, dginv, sca, dmin, dmax)
            ' Skips segments lying entirely on the zero line, so they don't draw over it. The
            ' exact equality holds because a zero value goes through the same expression as qz.
            ' When every value is zero (fz), the flat line is still drawn.
            If Not fz AndAlso seg.p0.y = qz AndAlso seg.p1.y = qz Then Continue For
            Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, cl, sttr, opzd)

            ' Only the first drawn segment adds the left closing line, a vertical from its start
            ' to the zero line. The curve then reads as a closed figure.
            If fp Then
                ' Controlla se zero e disegna l'ultimo segmento al minimo per formare
                ' una figura chiusa
                If dmin <= 0 AndAlso 0 <= dmax Then
                    Dim segc As New G2dSegmento(seg.p0, New G2dPunto(seg.p0.x, qz))
                    Cad.DisegnaSegmento(dis, segc, tr_rf, tr_fd, cl, sttr, opzd)
                End If
                fp = False
            End If
        Next

        ' If fp is still True, nothing was drawn and no right closing line is added. Otherwise seg
        ' still holds the last pair computed in the loop, and the vertical runs from its end point
        ' down to the zero line.
        If Not fp AndAlso dmin <= 0 AndAlso 0 <= dmax Then
            seg.p0 = New G2dPunto(seg.p1.x, qz)
            Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, cl, sttr, opzd)
        End If

    End Sub

    ''' <summary>
    ''' Disegno di una "polilinea" che rappresenta un diagramma di sollecitazione
    ''' soll./verif., compresa la verifica
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="pcas">Caso (per determinare verificato o meno)</param>
    ''' <param name="pdia">Diagramma (0-3: base; 6-7: solo soll.)</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="dbver">Vero se verificato nel DB (disponibili anche le verifiche no sollecitazioni)</param>
    ''' <param name="p0t">Primo estremo del segmento</param>
    ''' <param name="p1t">Secondo estremo del segmento</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="clv">Colore simbolo (verificato)</param>
    ''' <param name="cln">Colore simbolo (non verificato)</param>
    ''' <param name="sttr">Stile "tratto"</param>
    ''' <param name="opzd">Opzioni di disegno</param>
    Protected Sub CadDisegnaPolilineaSol(ByVal dis As WGdiDisegnatore, ByVal pcas As Integer, ByVal pdia As Integer, _
                                         ByVal tsol As TipoSollecitazione, ByVal dbver As Boolean, _
                                         ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, ByVal dginv As Boolean, _
                                         ByVal sca As Double, ByVal dmin As Double, ByVal dmax As Double, _
                                         ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                         ByVal clv As Color, ByVal cln As Color, _
                                         ByVal sttr As CadStileTratto, ByVal opzd As Cad.OpzDisegno)

        'Banale controllo: linea parallela all'asse x in corrispondenza dello 0
        Dim fz As Boolean = True
        ' With dbver the values are recomputed at the verification progressives through
        ' Pino.so3_SollecAProgrData. Otherwise the stored values at the solicitation progressives
        ' are read. The two sets can have different counts.
        If dbver Then
            ' Six slots indexed directly by tsol, so only TipoSollecitazione values 0 to 5 can be
            ' read here.
            Dim sol(5) As Double
            For i As Integer = 0 To m_db.ve2_nropro - 1
                Pino.so3_SollecAProgrData(pdia, m_db.ve2_progre(i), m_db.ve2_prodov(i), sol)
                If sol(tsol) <> 0 Then
                    fz = False
                    Exit For
                End If
            Next
        Else
            For i As Integer = 0 To m_db.so2_nropro - 1
                If m_db.so3_valore_diag_(pdia, i, tsol) <> 0 Then
                    fz = False
                    Exit For
                End If
            Next
        End If

        Dim qz As Double = CadQuotaLineaZero(p0t, dginv, sca, dmin)

        ' Segmento generico
        Dim seg As New G2dSegmento
        ' Numero di progressive
        Dim np As Integer = m_db.so2_nropro
        ' Numero di verifiche da fare
        '  con le verifiche disponibili, sulle stesse progressive
        If dbver Then np = m_db.ve2_nropro

        For i As Integer = 0 To np - 2
            seg.p0 = CadPuntoDiagSoll(pdia, tsol, i, p0t, p1t, dginv, sca, dmin, dmax, dbver)
            seg.p1 = CadPuntoDiagSoll(pdia, tsol, i + 1, p0t, p1t, dginv, sca, dmin, dmax, dbver)
            ' Same rule as for resistance diagrams: segments lying on the zero line are dropped
            ' unless the whole diagram is zero.
            If Not fz AndAlso seg.p0.y = qz AndAlso seg.p1.y = qz Then Continue For

            ' Sollecitazione non valida o valida (se diagramma verificato)
            Dim fv As Boolean = True
            ' Without dbver there is no check per progressive, so every segment is drawn in clv.
            If dbver Then
                ' This equals "one end or the other passes": the segment gets cln only when both
                ' of its end progressives fail.
                fv = Not (Not m_db.ve3_verifica_soll_ok_(tsol, pcas, pdia, i) _
                     AndAlso Not m_db.ve3_verifica_soll_ok_(tsol, pcas, pdia, i + 1))
            End If
            If Not fv Then
                ' Segmento non verificato
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, cln, sttr, opzd)
            Else
                ' Segmento verificato
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, clv, sttr, opzd)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disegno di una "polilinea" che rappresenta un diagramma di tensione, 
    ''' con verifica rispetto alle tensioni limite ove definita
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tten">Tipo del diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1: sup; 2: teta nodo</param>
    ''' <param name="ipos">Indice della posizione di calcolo della tensione effettiva</param>
    ''' <param name="p0t">Primo estremo del segmento</param>
    ''' <param name="p1t">Secondo estremo del segmento</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="tr_rf">Trasformazione dal riferimento assoluto a quello frame</param>
    ''' <param name="tr_fd">Trasformazione dal riferimento frame a quello di riferimento</param>
    ''' <param name="clv">Colore simbolo (verificato)</param>
    ''' <param name="cln">Colore simbolo (non verificato)</param>
    ''' <param name="sttr">Stile "tratto"</param>
    ''' <param name="opzd">Opzioni di disegno</param>
    Protected Sub CadDisegnaPolilineaTen(ByVal dis As WGdiDisegnatore, ByVal tten As TipoDiagrammaTensione, _
                                              ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer, _
                                              ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, ByVal dginv As Boolean, _
                                              ByVal sca As Double, ByVal dmin As Double, ByVal dmax As Double, _
                                              ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, _
                                              ByVal clv As Color, ByVal cln As Color, _
                                              ByVal sttr As CadStileTratto, ByVal opzd As Cad.OpzDisegno)
        ' Segmento generico
        Dim seg As G2dSegmento

        ' Determina se zero in tutto il diagramma
        Dim fz As Boolean = True
        ' fz stays True only when every tension value is exactly zero.
        For i As Integer = 0 To m_db.ve2_nropro - 1
            If m_db.ve3_valore_tens_(tten, pstep, tcas, idg, ipos, i) <> 0 Then
                fz = False
                Exit For
            End If
        Next
        Dim qz As Double = CadQuotaLineaZero(p0t, dginv, sca, dmin)

        seg = New G2dSegmento
        ' Segments join consecutive verification progressives; with fewer than two progressives
        ' nothing is drawn.
        For i As Integer = 0 To m_db.ve2_nropro - 2
            seg.p0 = CadPuntoDiagTens(tten, pstep, tcas, idg, ipos, i, p0t, p1t, dginv, sca, dmin, dmax)
            seg.p1 = CadPuntoDiagTens(tten, pstep, tcas, idg, ipos, i + 1, p0t, p1t, dginv, sca, dmin, dmax)
            If Not fz AndAlso seg.p0.y = qz AndAlso seg.p1.y = qz Then Continue For

            ' tensione effettiva non supera limite (se disponibile)
            Dim fvi, fvi1 As Boolean
            fvi = True
            fvi1 = True
            ' If no limit is defined for this diagram, both flags stay True and every segment is
            ' drawn in the verified colour.
            If m_db.ve3_esiste_tenslim_(tten, tcas, idg) Then
                fvi = m_db.ve3_verifica_tens_ok_(tten, tcas, pstep, idg, ipos, i)
                fvi1 = m_db.ve3_verifica_tens_ok_(tten, tcas, pstep, idg, ipos, i + 1)
            End If

            ' Each end is judged on its own. If both ends agree, the whole segment gets one
            ' colour; if they differ, the segment is split where it crosses the limit.
            If Not fvi AndAlso Not fvi1 Then
                ' Segmento tutto non verificato
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, cln, sttr, opzd)
            ElseIf fvi AndAlso fvi1 Then
                ' Segmento tutto verificato
                Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, clv, sttr, opzd)
            Else
                ' Segmento "spezzato" 
                Dim vi0, vi1, ls As Double
                vi0 = m_db.ve3_valore_tens_(tten, pstep, tcas, idg, ipos, i)
                vi1 = m_db.ve3_valore_tens_(tten, pstep, tcas, idg, ipos, i + 1)
                ls = m_db.ve3_valore_tenslim_(tten, pstep, tcas, idg)
                Dim pin As G2dPunto
                Dim dv As Double = vi1 - vi0
                ' When both ends have the same value the crossing cannot be located. The split
                ' goes at the midpoint instead of dividing by zero.
                If dv <> 0 Then
                    ' Finds where the value reaches the limit ls by linear interpolation. x and y
                    ' use the same fraction because a point's height is linear in its value.
                    ' Example: vi0 = 80, vi1 = 120 and ls = 100 give a fraction of 0.5, so pin is
                    ' the midpoint of the segment.
                    pin.x = seg.p0.x + (ls - vi0) * (seg.p1.x - seg.p0.x) / (vi1 - vi0)
                    pin.y = seg.p0.y + (ls - vi0) * (seg.p1.y - seg.p0.y) / (vi1 - vi0)
                Else
                    pin.x = 0.5 * (seg.p0.x + seg.p1.x)
                    pin.y = 0.5 * (seg.p0.y + seg.p1.y)
                End If
                ' seg2 must be built from seg.p1 before the next line overwrites seg.p1 with pin.
                ' Swapping the two lines would make seg2 zero length.
                Dim seg2 As New G2dSegmento(pin, seg.p1)
                seg.p1 = pin
                ' The part starting at the failing end gets cln and the part after the crossing
                ' gets clv. When the start passes, the colours swap.
                If Not fvi Then
                    Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, cln, sttr, opzd)
                    Cad.DisegnaSegmento(dis, seg2, tr_rf, tr_fd, clv, sttr, opzd)
                Else
                    Cad.DisegnaSegmento(dis, seg, tr_rf, tr_fd, clv, sttr, opzd)
                    Cad.DisegnaSegmento(dis, seg2, tr_rf, tr_fd, cln, sttr, opzd)
                End If
            End If
        Next

    End Sub
#End Region

#Region "Metodi di utilità per disegno"
    ''' <summary>
    ''' Impostazione dello stile del contorno
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    ''' <param name="stre">Stile retino</param>
    Protected Sub CadImpostaStileContorno(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto, ByVal stre As CadStileRetino)
        sttr.Tratto.Spessore = ltr * g_dp.ParGlo(0).ParDouble(17)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = g_dp.ParGlo(0).ParColor(2)
        ' When this global flag is False, both stroke and fill are hidden, though still
        ' configured.
        If Not g_dp.ParGlo(0).ParBoolean(9) Then
            sttr.Visibile = False
            stre.Visibile = False
        End If
    End Sub

    ''' <summary>
    ''' Impostazione dello stile del tratto per un diagramma soll.
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    Protected Sub CadImpostaStileDiagSoll(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto)
        sttr.Tratto.Spessore = ltr * g_dp.ParGlo(0).ParDouble(14)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    End Sub

    ''' <summary>
    ''' Impostazione dello stile del tratto per un diagramma res.
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    Protected Sub CadImpostaStileDiagRes(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto)
        sttr.Tratto.Spessore = ltr * g_dp.ParGlo(0).ParDouble(31)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    End Sub

    ''' <summary>
    ''' Impostazione dello stile dell'area del momento res. (dati)
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    ''' <param name="stre">Stile retino</param>
    Protected Sub CadImpostaStileAreaMomRes(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto, ByVal stre As CadStileRetino)
        sttr.Tratto.Spessore = ltr * 0.001
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' The border is hidden, so only the filled area shows.
        sttr.Visibile = False

        ' Stile dell'area
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(14), 60)
    End Sub

    ''' <summary>
    ''' Impostazione dello stile dall'area del tagli res. (dati)
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    ''' <param name="stre0">Stile retino (cs)</param>
    ''' <param name="stre1">Stile retino (cd)</param>
    ''' <param name="stre2">Stile retino (sd)</param>
    ''' <param name="stre3">Stile retino (sp)</param>
    ''' <param name="stre4">Stile retino (inf)</param>
    ''' <param name="stre5">Stile retino (sup)</param>
    Protected Sub CadImpostaStileAreaTagRes(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto, _
        ByVal stre0 As CadStileRetino, ByVal stre1 As CadStileRetino, ByVal stre2 As CadStileRetino, _
        ByVal stre3 As CadStileRetino, ByVal stre4 As CadStileRetino, ByVal stre5 As CadStileRetino)
        sttr.Tratto.Spessore = ltr * 0.001
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' The border is hidden; each of the six areas shows only its fill.
        sttr.Visibile = False

        ' Stile della zona
        ' Compressione significativa:
        stre0.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre0.UsaRiempimento = True
        stre0.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        ' All six areas use alpha 60 and differ only in the colour read from the global
        ' parameters.
        stre0.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(17), 60)
        ' Compressione di flessione:
        stre1.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre1.UsaRiempimento = True
        stre1.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre1.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(19), 60)
        ' Limite torcente:
        stre2.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre2.UsaRiempimento = True
        stre2.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre2.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(21), 60)
        ' Limite taglio/punzonamento:
        stre3.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre3.UsaRiempimento = True
        stre3.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre3.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(27), 60)
        ' Diagramma resistente inferiore:
        stre4.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre4.UsaRiempimento = True
        stre4.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre4.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(46), 60)
        ' Diagramma resistente superiore:
        stre5.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre5.UsaRiempimento = True
        stre5.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre5.Riempimento.Colore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(48), 60)
    End Sub


    ''' <summary>
    ''' Impostazione dello stile delle zone non verificate
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    Protected Sub CadImpostaStileZoneNonVeri(ByVal ltr As Double, ByVal sttr As CadStileTratto)
        ' Stroke widths here scale with ltr, which callers in this class pass as the diagram
        ' length p1t.x - p0t.x. Lines therefore keep their proportion on short and long beams.
        ' Example: ltr = 12 and the factor 0.001 give 0.012.
        sttr.Tratto.Spessore = ltr * 0.001
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' The border is hidden; unverified zones show only their pattern fill.
        sttr.Visibile = False
    End Sub

    ''' <summary>
    ''' Impostazione dello stile delle zone non verificate
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="stre">Stile retino</param>
    Protected Sub CadImpostaStileZoneNonVeri(ByVal ltr As Double, _
         ByVal stre As CadStileRetino)
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
        stre.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.GrigliaFine
        ' The pattern colour uses alpha 120, against 60 for the resistance area fills.
        stre.Riempimento.MotivoColore = Col.AssegnaAlpha(g_dp.ParGlo(0).ParColor(33), 120)
    End Sub

    ''' <summary>
    ''' Impostazione dello stile delle zone compromesse (diagramma tensione
    ''' incognita)
    ''' </summary>
    ''' <param name="tten">Diagramma</param>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    ''' <param name="stre">Stile retino</param>
    Protected Sub CadImpostaStileAreaTensLim(ByVal tten As TipoDiagrammaTensione, ByVal ltr As Double, _
        ByVal sttr As CadStileTratto, ByVal stre As CadStileRetino)
        sttr.Tratto.Spessore = ltr * 0.001
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' The border is hidden; only the patterned area shows.
        sttr.Visibile = False

        ' Stile dell'area
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
        stre.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.GrigliaFine
        ' The pattern colour comes from the database for this tension diagram.
        stre.Riempimento.MotivoColore = m_db.ve3_colore_tenslim_(tten, True)
    End Sub

    ''' <summary>
    ''' Impostazione dello stile della linea dello zero
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    Protected Sub CadImpostaStileLinea0(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto)
        ' Dash and gap are each five times the thickness. Example: sp = 0.02 gives a 0.1 dash and
        ' a 0.1 gap.
        Dim sp As Single = ltr * g_dp.ParGlo(0).ParDouble(15)
        sttr.Tratto.Spessore = sp
        sttr.Tratto.Tratteggio = New Single() {sp * 5, sp * 5}
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    End Sub

    ''' <summary>
    ''' Impostazione dello stile della linea delle progressive
    ''' </summary>
    ''' <param name="ltr">Lunghezza fuori trasformazione (riferimento del disegno)</param>
    ''' <param name="sttr">Stile tratto</param>
    Protected Sub CadImpostaStileProgressive(ByVal ltr As Double, _
        ByVal sttr As CadStileTratto)
        ' Same dash rule as the zero line, with its own thickness factor.
        Dim sp As Single = ltr * g_dp.ParGlo(0).ParDouble(16)
        sttr.Tratto.Spessore = sp
        sttr.Tratto.Tratteggio = New Single() {sp * 5, sp * 5}
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    End Sub

    ''' <summary>
    ''' Impostazione dello stile dell'etichetta che funge anche da titolo 
    ''' </summary>
    ''' <param name="stte">Stile testo</param>
    Protected Sub CadImpostaStileTitolo(ByVal stte As CadStileTesto)
        ' Stile della stringa del titolo
        stte.Testo.Altezza = 0.75 * m_alt
        stte.Testo.NomeFont = "Arial"
        stte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    End Sub

    ''' <summary>
    ''' Impostazione dello stile dell'etichetta di verifica
    ''' </summary>
    ''' <param name="stte">Stile testo</param>
    Protected Sub CadImpostaStileEtichetta(ByVal ltr As Double, ByVal stte As CadStileTesto)
        ' Stile della stringa delle etichette
        Dim stlt As Single = ltr * g_dp.ParGlo(0).ParDouble(18)
        ' Height is proportional to the diagram length.
        stte.Testo.Altezza = stlt
        stte.Testo.NomeFont = "Arial"
        stte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' A white background with a black border keeps the label readable over the diagram lines.
        stte.UsaSfondo = True
        stte.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoSfondo.Colore = Color.White
        stte.UsaBordo = True
        stte.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoBordo.Colore = Color.Black
    End Sub
#End Region

#Region "Elementi di base della vista"
    ''' <summary>
    ''' Punti estremi dell'originale senza elevazione verticale
    ''' </summary>
    ''' <param name="p0t">1° punto</param>
    ''' <param name="p1t">2° punto</param>
    Protected Sub CadPuntiBase(ByRef p0t As G2dPunto, ByRef p1t As G2dPunto)
        ' Every drawing and hit test starts from these end points, so m_dy shifts the whole
        ' aggregate vertically. x is left unchanged.
        m_db.ln3_estremi_xy(False, p0t, p1t)
        p0t.y = p0t.y + m_dy
        p1t.y = p1t.y + m_dy
    End Sub

    ''' <summary>
    ''' Bordi del diagramma (base)
    ''' </summary>
    ''' <param name="pol">Contorno da riempire (modificato)</param>
    ''' <param name="p0t">Primo estremo del lato (trasformato)</param>
    ''' <param name="p1t">Secondo estremo del lato (trasformato)</param>
    Protected Sub CadContornoDiag(ByVal pol As G2dPoligono, _
        ByVal p0t As G2dPunto, ByVal p1t As G2dPunto)
        ' Vertices 0 and 1 lie on the base at p0t.y; 2 and 3 lie m_ald above them. Both base
        ' corners use p0t.y, so p1t.y plays no part. CadDisegnaZoneNonVeri relies on this vertex
        ' order.
        pol.Vertice(0) = p0t
        pol.Vertice(1) = New G2dPunto(p1t.x, p0t.y)
        pol.Vertice(2) = pol.Vertice(1).Traslato(0, m_ald)
        pol.Vertice(3) = pol.Vertice(0).Traslato(0, m_ald)
    End Sub

    ''' <summary>
    ''' Linea dello zero
    ''' </summary>
    ''' <param name="seg">Segmento (modificato)</param>
    ''' <param name="p0t">Primo estremo del segmento</param>
    ''' <param name="p1t">Secondo estremo del segmento</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    Protected Sub CadSegmentoLineaZero(ByVal seg As G2dSegmento, ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, _
        ByVal dmin As Double, ByVal dmax As Double)
        Dim qz As Double = CadQuotaLineaZero(p0t, dginv, sca, dmin)
        ' x comes straight from the progressives with no mapping onto p0t.x–p1t.x, so progressives
        ' share the units of the beam end points. At least one solicitation progressive is needed.
        seg.p0 = New G2dPunto(m_db.so2_progre(0), qz)
        seg.p1 = New G2dPunto(m_db.so2_progre(m_db.so2_nropro - 1), qz)
    End Sub

    ''' <summary>
    ''' Quota della linea dello zero
    ''' </summary>
    ''' <param name="p0t">Primo estremo della linea di riferimento dello zero</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <returns>La quota (trasformata) del diagramma corrispondente allo zero</returns>
    Protected Function CadQuotaLineaZero(ByVal p0t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, ByVal dmin As Double) As Double
        If dginv Then
            ' Value dmin sits on the base and dmax at p0t.y + m_ald; an inverted diagram swaps
            ' them. Example: dmin = -50, dmax = 150 and m_ald = 10 give sca = 0.05. The zero line
            ' is then 2.5 above the base, or 7.5 above it when inverted.
            Return p0t.y + m_ald - sca * (0 - dmin)
        Else
            Return p0t.y + sca * (0 - dmin)
        End If
    End Function

    ''' <summary>
    ''' Segmento che rappresenta una progressiva delle sollecitazioni
    ''' </summary>
    ''' <param name="seg">Segmento (modificato)</param>
    ''' <param name="ppro">Progressiva</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento della posizione progr.</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento della posizione progr.</param>
    Protected Sub CadSegmentoProgressivaSoll(ByVal seg As G2dSegmento, ByVal ppro As Integer, _
       ByVal p0t As G2dPunto, ByVal p1t As G2dPunto)
        ' A vertical line at the progressive's x, across the whole band height.
        seg.p0 = New G2dPunto(m_db.so2_progre(ppro), p0t.y)
        seg.p1 = New G2dPunto(m_db.so2_progre(ppro), p0t.y + m_ald)
    End Sub

    ''' <summary>
    ''' Segmento che rappresenta una progressiva delle verifiche
    ''' </summary>
    ''' <param name="seg">Segmento (modificato)</param>
    ''' <param name="ppro">Progressiva</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento della posizione progr.</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento della posizione progr.</param>
    Protected Sub CadSegmentoProgressivaVeri(ByVal seg As G2dSegmento, ByVal ppro As Integer, _
       ByVal p0t As G2dPunto, ByVal p1t As G2dPunto)
        seg.p0 = New G2dPunto(m_db.ve2_progre(ppro), p0t.y)
        seg.p1 = New G2dPunto(m_db.ve2_progre(ppro), p0t.y + m_ald)
    End Sub

    ''' <summary>
    ''' Punto allineato a linea diagramma soll.
    ''' </summary>
    ''' <param name="pdia">Diagramma da visualizzare</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="ppro">Indice della progressiva da individuare</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dbver">Vero se verificato nel DB (disponibili anche le verifiche no sollecitazioni)</param>
    ''' <returns>Il punto richiesto</returns>
    Protected Function CadPuntoDiagSoll(ByVal pdia As Integer, ByVal tsol As TipoSollecitazione, ByVal ppro As Integer, _
        ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, _
        ByVal dmin As Double, ByVal dmax As Double, _
        ByVal dbver As Boolean) As G2dPunto
        Dim val As Double
        Dim vpr As Double
        ' With dbver the value is recomputed at a verification progressive; otherwise the stored
        ' value at a solicitation progressive is read. ppro indexes whichever set is chosen.
        If dbver Then
            ' Calcolo il diagramma nelle progressive
            Dim sol(5) As Double
            vpr = m_db.ve2_progre(ppro)
            Pino.so3_SollecAProgrData(pdia, vpr, m_db.ve2_prodov(ppro), sol)
            val = sol(tsol)
        Else
            ' Segmento nella progressiva i
            vpr = m_db.so2_progre(ppro)
            val = m_db.so3_valore_diag_(pdia, ppro, tsol)
        End If

        If dginv Then
            ' Same value-to-height mapping as CadQuotaLineaZero, so a zero value lands exactly on
            ' the zero line.
            Return New G2dPunto(vpr, p0t.y + m_ald - sca * (val - dmin))
        Else
            Return New G2dPunto(vpr, p0t.y + sca * (val - dmin))
        End If
    End Function

    ''' <summary>
    ''' Punto allineato a linea diagramma res.
    ''' </summary>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="ppro">Indice della progressiva da individuare</param>
    ''' <param name="pdiag">Diagramma da individuare</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <returns>Il punto richiesto</returns>
    Private Function CadPuntoDiagRes(ByVal tsol As TipoSollecitazione, ByVal pstep As Integer, _
        ByVal ppro As Integer, ByVal pdiag As Integer, _
        ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, _
        ByVal dmin As Double, ByVal dmax As Double) As G2dPunto
        Dim val As Double
        val = m_db.ve3_valore_res_(tsol, pstep, ppro, pdiag)
        If dginv Then
            ' Same mapping as for the solicitation points; x is the verification progressive.
            Return New G2dPunto(m_db.ve2_progre(ppro), p0t.y + m_ald - sca * (val - dmin))
        Else
            Return New G2dPunto(m_db.ve2_progre(ppro), p0t.y + sca * (val - dmin))
        End If
    End Function

    ''' <summary>
    ''' Punto allineato a linea diagramma tens.
    ''' </summary>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    ''' <param name="ipos">Posizione di ricerca della tensione limite</param>
    ''' <param name="ppro">Indice della progressiva da individuare</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <returns>Il punto richiesto</returns>
    Protected Function CadPuntoDiagTens(ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer, _
        ByVal ppro As Integer, ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, _
        ByVal dmin As Double, ByVal dmax As Double) As G2dPunto
        Dim val As Double
        val = m_db.ve3_valore_tens_(tten, pstep, tcas, idg, ipos, ppro)
        If dginv Then
            Return New G2dPunto(m_db.ve2_progre(ppro), p0t.y + m_ald - sca * (val - dmin))
        Else
            Return New G2dPunto(m_db.ve2_progre(ppro), p0t.y + sca * (val - dmin))
        End If
    End Function

    ''' <summary>
    ''' Punto allineato a linea diagramma tens.lim.
    ''' </summary>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    ''' <param name="ppro">Indice della progressiva da individuare</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala di rappresentazione del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <returns>Il punto richiesto</returns>
    Protected Function CadPuntoDiagTensLim(ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, _
        ByVal ppro As Integer, ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, _
        ByVal dmin As Double, ByVal dmax As Double) As G2dPunto
        Dim val As Double
        ' The limit value does not depend on ppro; only x changes.
        val = m_db.ve3_valore_tenslim_(tten, pstep, tcas, idg)
        If dginv Then
            Return New G2dPunto(m_db.ve2_progre(ppro), p0t.y + m_ald - sca * (val - dmin))
        Else
            Return New G2dPunto(m_db.ve2_progre(ppro), p0t.y + sca * (val - dmin))
        End If
    End Function


    ''' <summary>
    ''' Polilinea che riproduce un diagramma di sollecitazione soll.
    ''' </summary>
    ''' <param name="pol">Oggetto che riproduce la polilinea richiesta (modificato)</param>
    ''' <param name="pdia">Diagramma da visualizzare</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dbver">Vero se verificato nel DB (disponibili anche le verifiche no sollecitazioni)</param>
    Protected Sub CadPolilineaDiagSoll(ByVal pol As G2dPolilinea, ByVal pdia As Integer, ByVal tsol As TipoSollecitazione, _
        ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
        ByVal dginv As Boolean, ByVal sca As Double, _
        ByVal dmin As Double, ByVal dmax As Double, _
        ByVal dbver As Boolean)
        ' pol needs at least ve2_nropro vertices with dbver, or so2_nropro without.
        If dbver Then
            For i As Integer = 0 To m_db.ve2_nropro - 1
                pol.Vertice(i) = CadPuntoDiagSoll(pdia, tsol, i, p0t, p1t, dginv, sca, dmin, dmax, True)
            Next
        Else
            For i As Integer = 0 To m_db.so2_nropro - 1
                pol.Vertice(i) = CadPuntoDiagSoll(pdia, tsol, i, p0t, p1t, dginv, sca, dmin, dmax, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Polilinea che riproduce un diagramma di sollecitazione soll.
    ''' </summary>
    ''' <param name="pdia">Diagramma da visualizzare</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="dbver">Vero se verificato nel DB (disponibili anche le verifiche no sollecitazioni)</param>
    Protected Function CadPolilineaDiagSoll(ByVal pdia As Integer, ByVal tsol As TipoSollecitazione, _
        ByVal dbver As Boolean) As G2dPolilinea
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Controlla se rappresentabile e raccoglie i valori max e min
        Dim dgok As Boolean = ControllaDiag()
        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        ' dgok is only passed on to MinMax here; drawing is not skipped when it is False.
        MinMax(dgok, dmin, dmax)
        ' A zero or reversed range returns Nothing, which callers must handle. dmin and dmax start
        ' at 0, so a MinMax override that sets nothing also ends here.
        If dmin >= dmax Then Return Nothing

        ' The guard above keeps the divisor positive. sca maps the range dmin–dmax onto the band
        ' height m_ald, e.g. 10 / 200 = 0.05.
        Dim sca As Double = m_ald / (dmax - dmin)
        ' Polilinea
        Dim pol As G2dPolilinea = Nothing
        If dbver Then
            pol = New G2dPolilinea(m_db.ve2_nropro)
        Else
            pol = New G2dPolilinea(m_db.so2_nropro)
        End If
        CadPolilineaDiagSoll(pol, pdia, tsol, p0t, p1t, dginv, sca, dmin, dmax, dbver)
        Return pol
    End Function

    ''' <summary>
    ''' Polilinea che riproduce un diagramma di sollecitazione res.
    ''' </summary>
    ''' <param name="pol">Oggetto che riproduce la polilinea richiesta (modificato)</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="pdiag">Puntatore al diagramma (0-7)</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    Protected Sub CadPolilineaDiagRes(ByVal pol As G2dPolilinea, ByVal tsol As TipoSollecitazione, _
                ByVal pstep As Integer, ByVal pdiag As Integer, _
                ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
                ByVal dginv As Boolean, ByVal sca As Double, _
                ByVal dmin As Double, ByVal dmax As Double)
        ' pol needs at least ve2_nropro vertices.
        For i As Integer = 0 To m_db.ve2_nropro - 1
            pol.Vertice(i) = CadPuntoDiagRes(tsol, pstep, i, pdiag, p0t, p1t, dginv, sca, dmin, dmax)
        Next
    End Sub

    ''' <summary>
    ''' Polilinea che riproduce un diagramma di sollecitazione res.
    ''' </summary>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="pdiag">Puntatore al diagramma (0-7)</param>
    Protected Function CadPolilineaDiagRes(ByVal tsol As TipoSollecitazione, _
                ByVal pstep As Integer, ByVal pdiag As Integer) As G2dPolilinea
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Controlla se rappresentabile e raccoglie i valori max e min
        Dim dgok As Boolean = ControllaDiag()
        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        ' Same guard as for the solicitation polyline: an empty value range returns Nothing before
        ' the division.
        If dmin >= dmax Then Return Nothing

        Dim sca As Double = m_ald / (dmax - dmin)

        ' Polilinea
        Dim pol As New G2dPolilinea(m_db.ve2_nropro)
        CadPolilineaDiagRes(pol, tsol, pstep, pdiag, p0t, p1t, dginv, sca, dmin, dmax)
        Return pol

    End Function

    ''' <summary>
    ''' Poligono che riproduce l'intero diagramma di sollecitazione res.
    ''' </summary>
    ''' <param name="pol">Oggetto che riproduce il poligono richiesto (modificato)</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="pdiag">Puntatore al diagramma (0: limite max; 2: limite min)</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    Protected Sub CadPoligonoDiagRes(ByVal pol As G2dPoligono, ByVal tsol As TipoSollecitazione, _
                ByVal pstep As Integer, ByVal pdiag As Integer, _
                ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
                ByVal dginv As Boolean, ByVal sca As Double, _
                ByVal dmin As Double, ByVal dmax As Double)
        For i As Integer = 0 To m_db.ve2_nropro - 1
            pol.Vertice(i) = CadPuntoDiagRes(tsol, pstep, i, pdiag, p0t, p1t, dginv, sca, dmin, dmax)
        Next
        For i As Integer = 0 To m_db.ve2_nropro - 1
            ' The second half walks pdiag + 1 backwards. The 2n vertices go out along one diagram
            ' and back along the other, closing the band between them. Example with three
            ' progressives: vertices 0–2 are pdiag at progressives 0, 1, 2, and vertices 3–5 are
            ' pdiag + 1 at progressives 2, 1, 0.
            pol.Vertice(m_db.ve2_nropro + i) = _
                CadPuntoDiagRes(tsol, pstep, m_db.ve2_nropro - i - 1, pdiag + 1, p0t, p1t, dginv, sca, dmin, dmax)
        Next
    End Sub

    ''' <summary>
    ''' Poligono che riproduce l'intero diagramma di sollecitazione res.
    ''' </summary>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="pdiag">Puntatore al diagramma (0: limite max; 2: limite min)</param>
    Protected Function CadPoligonoDiagRes(ByVal tsol As TipoSollecitazione, _
                ByVal pstep As Integer, ByVal pdiag As Integer) As G2dPoligono
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Controlla se rappresentabile e raccoglie i valori max e min
        Dim dgok As Boolean = ControllaDiag()
        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        ' Same empty-range guard; without it sca would divide by zero.
        If dmin >= dmax Then Return Nothing

        Dim sca As Double = m_ald / (dmax - dmin)

        ' Poligono
        Dim pol As New G2dPoligono(2 * m_db.ve2_nropro)
        ' Size 2 × ve2_nropro matches the two passes of the filler.
        CadPoligonoDiagRes(pol, tsol, pstep, pdiag, p0t, p1t, dginv, sca, dmin, dmax)
        Return pol

    End Function


    ''' <summary>
    ''' Polilinea che riproduce un diagramma di tensione
    ''' </summary>
    ''' <param name="pol">Oggetto che riproduce la polilinea richiesta (modificato)</param>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    ''' <param name="ipos">Posizione di ricerca della tensione limite</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    Protected Sub CadPolilineaDiagTens(ByVal pol As G2dPolilinea, ByVal tten As TipoDiagrammaTensione, _
            ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer, _
            ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
            ByVal dginv As Boolean, ByVal sca As Double, _
            ByVal dmin As Double, ByVal dmax As Double)
        ' pol needs at least ve2_nropro vertices.
        For i As Integer = 0 To m_db.ve2_nropro - 1
            pol.Vertice(i) = CadPuntoDiagTens(tten, pstep, tcas, idg, ipos, i, p0t, p1t, dginv, sca, dmin, dmax)
        Next
    End Sub

    ''' <summary>
    ''' Polilinea che riproduce un diagramma di tensione
    ''' </summary>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    ''' <param name="ipos">POsizione di ricerca della tensione limite</param>
    Protected Function CadPolilineaDiagTens(ByVal tten As TipoDiagrammaTensione, _
            ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, ByVal ipos As Integer) As G2dPolilinea
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Controlla se rappresentabile e raccoglie i valori max e min
        Dim dgok As Boolean = ControllaDiag()
        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        ' Same empty-range guard; Nothing means the diagram cannot be scaled.
        If dmin >= dmax Then Return Nothing

        Dim sca As Double = m_ald / (dmax - dmin)


        ' Polilinea
        Dim pol As New G2dPolilinea(m_db.ve2_nropro)
        CadPolilineaDiagTens(pol, tten, pstep, tcas, idg, ipos, p0t, p1t, dginv, sca, dmin, dmax)
        Return pol
    End Function


    ''' <summary>
    ''' Segmento che riproduce un diagramma di tensione limite
    ''' (solo valore indicato, orizzontale, oppure indicato solo vertici e valori uguali)
    ''' </summary>
    ''' <param name="seg">Segmento (modificato)</param>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    Protected Function CadSegmentoDiagTensLim(ByVal seg As G2dSegmento, ByVal tten As TipoDiagrammaTensione, _
            ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
            ByVal dginv As Boolean, ByVal sca As Double, _
            ByVal dmin As Double, ByVal dmax As Double) As Boolean

        Dim flag_ls As Boolean = m_db.ve3_esiste_tenslim_(tten, tcas, idg)
        Dim ls As Double = m_db.ve3_valore_tenslim_(tten, pstep, tcas, idg)
        ' idg 0 and 1 use the same test. idg 2, or any other value, returns False without touching
        ' seg, so seg keeps whatever it held before.
        If idg = 0 Then
            ' The limit line is built only when a limit exists and lies within dmin–dmax, ends
            ' included. Otherwise seg is set to the base line and False tells callers to skip it.
            If flag_ls AndAlso dmin <= ls AndAlso dmax >= ls Then
                ' These points' y does not depend on the progressive, so the segment runs level
                ' from the first progressive to the last.
                seg.p0 = CadPuntoDiagTensLim(tten, pstep, tcas, idg, 0, p0t, p1t, dginv, sca, dmin, dmax)
                seg.p1 = CadPuntoDiagTensLim(tten, pstep, tcas, idg, m_db.ve2_nropro - 1, p0t, p1t, dginv, sca, dmin, dmax)
                Return True
            Else
                seg.p0 = p0t
                seg.p1 = New G2dPunto(p1t.x, p0t.y)
                Return False
            End If
        ElseIf idg = 1 Then
            If flag_ls AndAlso dmax >= ls AndAlso dmin <= ls Then
                seg.p0 = CadPuntoDiagTensLim(tten, pstep, tcas, idg, 0, p0t, p1t, dginv, sca, dmin, dmax)
                seg.p1 = CadPuntoDiagTensLim(tten, pstep, tcas, idg, m_db.ve2_nropro - 1, p0t, p1t, dginv, sca, dmin, dmax)
                Return True
            Else
                seg.p0 = p0t
                seg.p1 = New G2dPunto(p1t.x, p0t.y)
                Return False
            End If
        ElseIf idg = 2 Then
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Segmento che rappresenta un diagramma di tensione tens. di caso
    ''' </summary>
    ''' <param name="tten">Diagramma da visualizzare</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice del diagramma</param>
    Protected Function CadSegmentoDiagTensLim(ByVal tten As TipoDiagrammaTensione, _
            ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer) As G2dSegmento
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Controlla se rappresentabile e raccoglie i valori max e min
        Dim dgok As Boolean = ControllaDiag()
        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        ' Same empty-range guard as the other builders.
        If dmin >= dmax Then Return Nothing

        Dim sca As Double = m_ald / (dmax - dmin)


        ' Segmento
        Dim seg As New G2dSegmento
        CadSegmentoDiagTensLim(seg, tten, pstep, tcas, idg, p0t, p1t, dginv, sca, dmin, dmax)
        Return seg
    End Function

    ''' <summary>
    ''' Poligono che riproduce un diagramma di tensione limite
    ''' </summary>
    ''' <param name="pol">Oggetto che riproduce il poligono richiesto (modificato)</param>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Vero se il diagramma è invertito</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Minimo per la rappresentazione grafica del diagramma</param>
    ''' <param name="dmax">Massimo per la rappresentazione grafica del diagramma</param>
    Protected Function CadPoligonoDiagTensLim(ByVal pol As G2dPoligono, ByVal tten As TipoDiagrammaTensione, _
            ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer, _
            ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
            ByVal dginv As Boolean, ByVal sca As Double, _
            ByVal dmin As Double, ByVal dmax As Double) As Boolean

        Dim flag_ls As Boolean = m_db.ve3_esiste_tenslim_(tten, tcas, idg)
        Dim ls As Double = m_db.ve3_valore_tenslim_(tten, pstep, tcas, idg)
        If idg = 0 Then
            pol.Vertice(0) = p0t
            pol.Vertice(1) = New G2dPunto(p1t.x, p0t.y)
            ' For idg 0 the area runs from the base up to the limit line, and over the whole band
            ' when ls is at or above dmax. The comparisons here are strict, unlike the inclusive
            ' ones in CadSegmentoDiagTensLim. Example, not inverted: dmin = 0, dmax = 200, ls =
            ' 150 and m_ald = 10 put the limit 7.5 above the base.
            If flag_ls AndAlso dmin < ls Then
                If dmax > ls Then
                    pol.Vertice(2) = CadPuntoDiagTensLim(tten, pstep, tcas, idg, m_db.ve2_nropro - 1, p0t, p1t, dginv, sca, dmin, dmax)
                    pol.Vertice(3) = CadPuntoDiagTensLim(tten, pstep, tcas, idg, 0, p0t, p1t, dginv, sca, dmin, dmax)
                Else
                    pol.Vertice(2) = New G2dPunto(pol.Vertice(1).x, p0t.y + m_ald)
                    pol.Vertice(3) = New G2dPunto(pol.Vertice(0).x, p0t.y + m_ald)
                End If
                Return True

            Else
                ' With no limit, or ls at or below dmin, the polygon collapses onto the base and
                ' False is returned.
                pol.Vertice(2) = pol.Vertice(1)
                pol.Vertice(3) = pol.Vertice(0)
                Return False
            End If
        ElseIf idg = 1 Then
            ' idg 1 mirrors idg 0 from the top edge down to the limit line. When ls is at or below
            ' dmin, the area reaches down to the base.
            pol.Vertice(0) = p0t.Traslato(0, m_ald)
            pol.Vertice(1) = New G2dPunto(p1t.x, p0t.y + m_ald)
            If flag_ls AndAlso dmax > ls Then
                If dmin < ls Then
                    pol.Vertice(2) = CadPuntoDiagTensLim(tten, pstep, tcas, idg, m_db.ve2_nropro - 1, p0t, p1t, dginv, sca, dmin, dmax)
                    pol.Vertice(3) = CadPuntoDiagTensLim(tten, pstep, tcas, idg, 0, p0t, p1t, dginv, sca, dmin, dmax)
                Else
                    pol.Vertice(2) = New G2dPunto(pol.Vertice(1).x, p0t.y)
                    pol.Vertice(3) = New G2dPunto(pol.Vertice(0).x, p0t.y)
                End If
                Return True
            Else
                pol.Vertice(2) = pol.Vertice(1)
                pol.Vertice(3) = pol.Vertice(0)
                Return False
            End If
        ElseIf idg = 2 Then
            ' idg 2 returns False and leaves pol unfilled.
            Return False
        End If
        Return False

    End Function

    ''' <summary>
    ''' Poligono che riproduce un diagramma di tensione limite
    ''' </summary>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="idg">Indice (0: inf; 1:sup; 2; teta nodo)</param>
    Protected Function CadPoligonoDiagTensLim(ByVal tten As TipoDiagrammaTensione, _
            ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal idg As Integer) As G2dPoligono
        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Controlla se rappresentabile e raccoglie i valori max e min
        Dim dgok As Boolean = ControllaDiag()
        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        ' Same empty-range guard as the other builders.
        If dmin >= dmax Then Return Nothing

        Dim sca As Double = m_ald / (dmax - dmin)


        ' Poligono
        Dim pol As New G2dPoligono(4)
        CadPoligonoDiagTensLim(pol, tten, pstep, tcas, idg, p0t, p1t, dginv, sca, dmin, dmax)
        Return pol
    End Function

    ''' <summary>
    ''' Cerca la distanza dal punto indicato all'insieme
    ''' dei poligoni individuati da una diagramma di soll. (trasfomato)
    ''' </summary>
    ''' <param name="dgok">Vero se valutato</param>
    ''' <param name="pdiagr">Diagrammi da valutare (prima voce -1: tutti)</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="dbver">Vero se verificato nel DB (disponibili anche le verifiche no sollecitazioni)</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="idgr">Diagramma risultato</param>
    ''' <param name="pdgr">Diagramma risultato (indice)</param>
    ''' <param name="ppro">Progressiva risultato</param>
    ''' <param name="dist">Distanza risultato</param>
    ''' <param name="pv">Punto risultato</param>
    Protected Sub CadDistanzaPoliSoll(ByVal dgok As Boolean, ByVal pdiagr() As Integer, _
           ByVal tsol As TipoSollecitazione, ByVal dbver As Boolean, _
           ByVal pf As G2dPunto, ByVal tr_rf As G2dTrasf, _
           ByRef idgr As Integer, ByRef pdgr As Integer, ByRef ppro As Integer, _
           ByRef dist As Double, ByRef pv As G2dPunto)

        ' Inizializza restituzioni
        idgr = -1
        ' All results are set before any early exit. Callers see -1 indices and an infinite dist
        ' when nothing was searched or found.
        pdgr = -1
        ppro = -1
        ' Starting from infinity lets the first candidate always win. A later candidate replaces
        ' it only when strictly closer, so ties keep the earlier diagram.
        dist = Double.PositiveInfinity
        pv = pf

        ' Controlli
        If Not dgok Then Exit Sub

        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        ' Leaves the search before computing sca, with the results still at their initial values.
        If dmin >= dmax Then Exit Sub

        Dim sca As Double = m_ald / (dmax - dmin)
        Dim pol As G2dPolilinea = Nothing
        If dbver Then
            ' pol is sized for the progressive set that dbver selects and is reused for every
            ' entry of pdiagr.
            pol = New G2dPolilinea(m_db.ve2_nropro)
        Else
            pol = New G2dPolilinea(m_db.so2_nropro)
        End If
        ' An empty pdiagr leaves the results at their initial values.
        For i As Integer = 0 To pdiagr.Length - 1

            ' Polilinea in FD
            CadPolilineaDiagSoll(pol, pdiagr(i), tsol, p0t, p1t, dginv, sca, dmin, dmax, dbver)
            ' Trasforma changes pol in place, so pol is refilled before each transform.
            ' Transforming without refilling would apply tr_rf twice.
            pol.Trasforma(tr_rf)

            Dim dd0 As Double = 0
            Dim pi As Integer = 0
            Dim ppi As Integer = 0
            ' dd0 is treated as a squared distance, since its root is what gets compared with
            ' dist. A ppi below 0 means nothing was found. Distances are in frame units because
            ' pol was moved by tr_rf and pf is a frame position.
            pol.LatoVicino(pf, pi, ppi, dd0)
            If ppi >= 0 Then
                Dim dd1 As Double = Math.Sqrt(dd0)
                If dist > dd1 Then
                    idgr = i
                    pdgr = pdiagr(i)
                    ppro = ppi
                    dist = dd1
                    ' The returned point is the vertex at ppi, the diagram value at that
                    ' progressive, not the nearest point on the side.
                    pv = pol.Vertice(ppi)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Cerca la distanza dal punto indicato all'insieme
    ''' dei poligoni individuati dai diagrammi di soll. res. (trasformato)
    ''' </summary>
    ''' <param name="dgok">Vero se valutato</param>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="odia">Opzioni per la visualizzazione</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="pdiag">Diagramma risultato (indice)</param>
    ''' <param name="ppro">Progressiva risultato</param>
    ''' <param name="dist">Distanza risultato</param>
    ''' <param name="pv">Punto risultato</param>
    ''' <returns>Vero se analizzato</returns>
    Protected Function CadDistanzaPoliRes(ByVal dgok As Boolean, ByVal tsol As TipoSollecitazione, _
           ByVal pstep As Integer, ByVal odia As OpzDiagrammi, _
           ByVal pf As G2dPunto, ByVal tr_rf As G2dTrasf, _
           ByRef pdiag As Integer, ByRef ppro As Integer, _
           ByRef dist As Double, ByRef pv As G2dPunto) As Boolean

        ' Inizializza restituzioni
        pdiag = -1
        ppro = -1
        dist = Double.PositiveInfinity
        pv = pf

        ' Controlli
        If Not dgok Then Return False
        ' Stops early when the display options hide the requested resistance diagram.
        Select Case tsol
            Case TipoSollecitazione.MomZ
                If Not odia.MomZRes Then Return False
            Case TipoSollecitazione.TagY
                If odia.TagYResNessuno Then Return False
        End Select

        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        If dmin >= dmax Then Return False

        Dim sca As Double = m_ald / (dmax - dmin)
        Dim pol As G2dPolilinea = New G2dPolilinea(m_db.ve2_nropro)
        ' Each option enables a pair of consecutive diagram indices: 0/1 for moment, and 0/1 up to
        ' 10/11 for shear. All calls share pol and the ByRef results, so the nearest hit over
        ' every enabled diagram is kept.
        Select Case tsol
            Case TipoSollecitazione.MomZ
                If odia.MomZRes Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 0, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 1, pdiag, ppro, dist, pv)
                End If
            Case TipoSollecitazione.TagY
                If odia.TagY_VRdSS Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 0, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 1, pdiag, ppro, dist, pv)
                End If
                If odia.TagY_VRdCS Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 2, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 3, pdiag, ppro, dist, pv)
                End If
                If odia.TagY_VRcd Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 4, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 5, pdiag, ppro, dist, pv)
                End If
                If odia.TagY_VRsd Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 6, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 7, pdiag, ppro, dist, pv)
                End If
                If odia.TagY_VRdSP Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 8, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 9, pdiag, ppro, dist, pv)
                End If
                ' And evaluates both sides, so co3_presente_ is called even when TagY_VRdIN is
                ' off. The pair 10/11 is searched only when both are True.
                If odia.TagY_VRdIN And (m_db.co3_presente_(pstep, False)) Then
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 10, pdiag, ppro, dist, pv)
                    CadDistanzaPoliResCerca _
                        (tsol, pstep, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, 11, pdiag, ppro, dist, pv)
                End If
            ' Other solicitation types are not searched and return False.
            Case Else
                Return False
        End Select

        ' True means the search ran, not that something was found; check pdiag >= 0 for a hit.
        Return True
    End Function

    ''' <summary>
    ''' Verifica distanze poligoni (raggruppamento diagrammi)
    ''' </summary>
    ''' <param name="tsol">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Verso invertito del diagramma</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="dmin">Valore minimo del diagramma</param>
    ''' <param name="dmax">Valore massimo del diagramma</param>
    ''' <param name="pol">Poligono ausiliario</param>
    ''' <param name="ind">Indice ausiliario</param>
    ''' <param name="pdiag">Diagramma individuato</param>
    ''' <param name="ppro">Progressiva individuata</param>
    ''' <param name="dist">Distanza individuata</param>
    ''' <param name="pv">Punto individuato</param>
    Private Sub CadDistanzaPoliResCerca(ByVal tsol As TipoSollecitazione, ByVal pstep As Integer, ByVal pf As G2dPunto, _
           ByVal tr_rf As G2dTrasf, _
           ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
           ByVal dginv As Boolean, ByVal dmin As Double, ByVal dmax As Double, _
           ByVal sca As Double, ByVal pol As G2dPolilinea, ByVal ind As Integer, _
           ByRef pdiag As Integer, ByRef ppro As Integer, ByRef dist As Double, ByRef pv As G2dPunto)
        ' pol is refilled before every transform, since Trasforma changes it in place.
        CadPolilineaDiagRes(pol, tsol, pstep, ind, p0t, p1t, dginv, sca, dmin, dmax)
        pol.Trasforma(tr_rf)

        Dim dd0 As Double = 0
        Dim pi As Integer = 0
        Dim ppi As Integer = 0
        pol.LatoVicino(pf, pi, ppi, dd0)
        If ppi >= 0 Then
            Dim dd1 As Double = Math.Sqrt(dd0)
            ' Strict comparison: an equal distance from a later diagram does not replace the
            ' current result.
            If dist > dd1 Then
                pdiag = ind
                ppro = ppi
                dist = dd1
                pv = pol.Vertice(ppi)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cerca la distanza dal punto indicato all'insieme
    ''' dei poligoni individuati da un diagramma di tens. (trasformato)
    ''' </summary>
    ''' <param name="dgok">Vero se valutato</param>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="odia">Opzioni per la visualizzazione</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="idgr">Diagramma risultato</param>
    ''' <param name="ipos">Indice di posizione di calcolo della tensione i/c</param>
    ''' <param name="ppro">Progressiva risultato</param>
    ''' <param name="dist">Distanza risultato</param>
    ''' <param name="pv">Punto risultato</param>
    ''' <returns>Vero se analizzato</returns>
    Protected Function CadDistanzaPoliTens(ByVal dgok As Boolean, ByVal tten As TipoDiagrammaTensione, _
           ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal odia As OpzDiagrammi, _
           ByVal pf As G2dPunto, ByVal tr_rf As G2dTrasf, _
           ByRef idgr As Integer, ByRef ipos As Integer, ByRef ppro As Integer, _
           ByRef dist As Double, ByRef pv As G2dPunto) As Boolean
        ' Inizializza restituzioni
        idgr = -1
        ipos = -1
        ppro = -1
        dist = Double.PositiveInfinity
        pv = pf

        ' Controlli
        If Not dgok Then Return False
        ' Returns early when no tension diagram of this type and case is enabled.
        If odia.TenSollNessuno(tten, tcas) Then Return False

        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        If dmin >= dmax Then Return False

        Dim sca As Double = m_ald / (dmax - dmin)
        Dim pol As G2dPolilinea = New G2dPolilinea(m_db.ve2_nropro)

        Dim dfnd As Boolean = False
        Dim ind0cp As Integer
        Dim ind1cp As Integer
        ' ind0 is passed as idg (0 inf, 1 sup) and ind1 as ipos, so idg 2 is never searched here.
        For ind0cp = 0 To 1
            For ind1cp = 0 To 2
                If odia.TenSollIndice(tten, tcas, ind0cp, ind1cp) Then
                    CadDistanzaPoliTensCerca _
                        (tten, pstep, tcas, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, pol, _
                         ind0cp, ind1cp, idgr, ipos, ppro, dist, pv)
                    ' dfnd becomes True as soon as any combination is enabled, even if no vertex
                    ' is found; check idgr >= 0 for a hit.
                    dfnd = True
                End If
            Next ind1cp
        Next ind0cp
        Return dfnd
    End Function

    ''' <summary>
    ''' Verifica distanze poligoni (raggruppamento diagrammi)
    ''' </summary>
    ''' <param name="tten">Tipo di sollecitazione</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">caso di calcolo</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Verso invertito del diagramma</param>
    ''' <param name="dmin">Valore minimo del diagramma</param>
    ''' <param name="dmax">Valore massimo del diagramma</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="pol">Poligono ausiliario</param>
    ''' <param name="ind0">Indice di ricerca principale</param>
    ''' <param name="ind1">Indice di ricerca secondario</param>
    ''' <param name="idgr">Diagramma individuato</param>
    ''' <param name="ipos">Posizione individuata</param>
    ''' <param name="ppro">Progressiva individuata</param>
    ''' <param name="dist">Distanza individuata</param>
    ''' <param name="pv">Punto individuato</param>
    Private Sub CadDistanzaPoliTensCerca(ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, _
           ByVal pf As G2dPunto, _
           ByVal tr_rf As G2dTrasf, _
           ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
           ByVal dginv As Boolean, ByVal dmin As Double, ByVal dmax As Double, _
           ByVal sca As Double, ByVal pol As G2dPolilinea, ByVal ind0 As Integer, ByVal ind1 As Integer, _
           ByRef idgr As Integer, ByRef ipos As Integer, ByRef ppro As Integer, _
           ByRef dist As Double, ByRef pv As G2dPunto)
        ' Same order as the other searches: refill, then transform in place.
        CadPolilineaDiagTens(pol, tten, pstep, tcas, ind0, ind1, p0t, p1t, dginv, sca, dmin, dmax)
        pol.Trasforma(tr_rf)

        Dim dd0 As Double = 0
        Dim pi As Integer = 0
        Dim ppi As Integer = 0
        pol.LatoVicino(pf, pi, ppi, dd0)
        If ppi >= 0 Then
            Dim dd1 As Double = Math.Sqrt(dd0)
            If dist > dd1 Then
                idgr = ind0
                ipos = ind1
                ppro = ppi
                dist = dd1
                pv = pol.Vertice(ppi)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Cerca la distanza dal punto indicato all'insieme
    ''' dei segmenti individuati dai diagrammi di tens. lim. (trasfomato)
    ''' </summary>
    ''' <param name="dgok">Vero se valutato</param>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="idgr">Diagramma risultato</param>
    ''' <param name="ppro">Progressiva risultato (indice)</param>
    ''' <param name="dist">Distanza risultato</param>
    ''' <param name="pv">Punto risultato</param>
    ''' <returns>Vero se analizzato</returns>
    Protected Function CadDistanzaSegTensLim(ByVal dgok As Boolean, ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, _
        ByVal pf As G2dPunto, ByVal tr_rf As G2dTrasf, _
        ByRef idgr As Integer, ByRef ppro As Integer, _
        ByRef dist As Double, ByRef pv As G2dPunto) As Boolean

        ' Inizializza restituzioni
        idgr = -1
        ppro = -1
        dist = Double.PositiveInfinity
        pv = pf

        ' Controlli
        If Not dgok Then Return False


        ' Punti estremi senza scostamento verticale 
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)

        ' Stabilisce la presenza delle zone cariche
        Dim dginv As Boolean = InvertiDiag()
        ' Coordinate e scala verticale
        Dim dmin As Double = 0
        Dim dmax As Double = 0
        MinMax(dgok, dmin, dmax)
        If dmin >= dmax Then Return False
        Dim sca As Double = m_ald / (dmax - dmin)

        Dim seg As New G2dSegmento
        Dim dfnd As Boolean = False
        ' Only idg 0 and 1 can produce a limit segment to search.
        For i As Integer = 0 To 1
            If CadDistanzaSegTensLimCerca _
                    (tten, pstep, tcas, pf, tr_rf, p0t, p1t, dginv, dmin, dmax, sca, seg, i, idgr, ppro, dist, pv) Then dfnd = True
        Next i
        Return dfnd

    End Function

    ''' <summary>
    ''' Verifica distanze dal segmento che rappresenta un diagramma di tens. lim. 
    ''' </summary>
    ''' <param name="tten">Tipo di diagramma</param>
    ''' <param name="pstep">Step di calcolo</param>
    ''' <param name="tcas">Caso di calcolo</param>
    ''' <param name="pf">Posizione da verificare (frame)</param>
    ''' <param name="tr_rf">Trasformazione RF -> FD</param>
    ''' <param name="p0t">Primo estremo della linea di riferimento del diagramma</param>
    ''' <param name="p1t">Secondo estremo della linea di riferimento del diagramma</param>
    ''' <param name="dginv">Verso invertito del diagramma</param>
    ''' <param name="dmin">Valore minimo del diagramma</param>
    ''' <param name="dmax">Valore massimo del diagramma</param>
    ''' <param name="sca">Scala del diagramma</param>
    ''' <param name="seg">Segmento ausiliario</param>
    ''' <param name="ind">Indice di ricerca</param>
    ''' <param name="idgr">Diagramma individuato</param>
    ''' <param name="ppro">Progressiva individuata</param>
    ''' <param name="dist">Distanza individuata</param>
    ''' <param name="pv">Punto individuato</param>
    ''' <returns>Vero se trovato</returns>
    Private Function CadDistanzaSegTensLimCerca(ByVal tten As TipoDiagrammaTensione, ByVal pstep As Integer, ByVal tcas As TipoCaso, _
            ByVal pf As G2dPunto, ByVal tr_rf As G2dTrasf, _
           ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, _
           ByVal dginv As Boolean, ByVal dmin As Double, ByVal dmax As Double, _
           ByVal sca As Double, ByVal seg As G2dSegmento, ByVal ind As Integer, _
           ByRef idgr As Integer, ByRef ppro As Integer, _
           ByRef dist As Double, ByRef pv As G2dPunto) As Boolean

        ' False from the builder means no visible limit line, so nothing is measured.
        If Not CadSegmentoDiagTensLim(seg, tten, pstep, tcas, ind, p0t, p1t, dginv, sca, dmin, dmax) Then Return False

        ' seg was rebuilt just above, so tr_rf is applied to it only once.
        seg.Trasforma(tr_rf)
        Dim pri As G2dPunto
        ' If Proietta returns False, the results are left untouched.
        If seg.Proietta(pf, pri) Then
            Dim dd1 As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(pf, pri))
            If dist > dd1 Then
                idgr = ind
                ' ppro comes from the fraction of the segment length up to the projection, scaled
                ' to the last progressive index. Example: ve2_nropro = 10 and a projection at 0.47
                ' of the length give 4.23, which Convert.ToInt32 rounds to 4. Exact halves round to
                ' even, so 2.5 becomes 2.
                Dim ds0 As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(pri, seg.p0)) / seg.Lunghezza
                ppro = Convert.ToInt32((m_db.ve2_nropro - 1) * ds0)
                dist = dd1
                pv = pri
            End If
            ' True whenever a projection exists, even if it was not closer than the current
            ' result.
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Restituisce il rettangolo dei limiti
    ''' </summary>
    ''' <returns>Rettangolo</returns>
    Private Function CadLimiti() As G2dRett
        Dim p0t, p1t As G2dPunto
        CadPuntiBase(p0t, p1t)
        Dim ret As New G2dRett(p0t, p1t)
        ' Bounds reach m_ald + m_alt above the left end, covering the band and the title strip.
        ' Example: base at y = 0, m_ald = 10 and m_alt = 2 give a top at 12.
        ret.Includi(p0t.Traslato(0, m_ald + m_alt))
        ret.Includi(p1t.Traslato(0, m_alt))
        Return ret
    End Function

    ''' <summary>
    ''' Restituisce il rettangolo dei limiti (trasformato)
    ''' </summary>
    ''' <returns>Rettangolo</returns>
    Private Function CadLimiti(ByVal dis As WGdiDisegnatore, _
        ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        Dim ret As G2dRett = CadLimiti()
        ' The same rectangle, moved by tr_rf.
        ret.Trasforma(tr_rf)
        Return ret
    End Function

#End Region

#Region "Interfaccia con CadElemento"
    Public Overrides Property Colore() As System.Drawing.Color
        Get
            ' The colour is fixed; the setter ignores the value.
            Return Color.Black
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property

    Public Overrides Property Allineamento() As G2d.Allineamento
        Get
            ' The alignment is fixed to Centrato; assignments are ignored.
            Return G2d.Allineamento.Centrato
        End Get
        Set(ByVal value As G2d.Allineamento)
        End Set
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Diagrammi"
        End Get
    End Property

    Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            ' Bounds are reported whatever fog is.
            Return True
        End Get
    End Property

    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
        ' No table styles are used, so replacing or assigning them has no effect.
        Return False
    End Function

    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)

    End Sub

    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)

    End Sub

    Public Overrides ReadOnly Property PtRot() As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            ' There is no rotation point; rotation requests are refused.
            Return False
        End Get
    End Property

    Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property PtTra() As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            ' There is no translation point; translation requests are refused.
            Return False
        End Get
    End Property

    Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            ' The element has no control points.
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    Public Overrides Function Limiti() As G2dRett
        Return CadLimiti()
    End Function

    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        Return CadLimiti(dis, tr_rf, ist)
    End Function

    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        ' Intersection queries always report none; nearest-point searches are done by the
        ' CadDistanza methods of this class.
        Return False
    End Function

    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
        Return 0
    End Function

    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
        ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
       ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Return 0
    End Function

    Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        ' Projection always fails.
        Return False
    End Function

    ''' <summary>
    ''' Does nothing: the position follows only the database end points and m_dy.
    ''' </summary>
    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)

    End Sub

#End Region
End Class
