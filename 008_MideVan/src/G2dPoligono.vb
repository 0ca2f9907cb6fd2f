Imports System.Xml

''' <summary>
''' Poligono nel piano.
''' </summary>
<Serializable()> _
Public NotInheritable Class G2dPoligono
    Implements IG2dLineaChiusa, IXmlConvertibile

#Region " Variabili private "

    ''' <summary>
    ''' Vertices are stored as a closed ring: the first point is repeated at the end, so
    ''' m_v.Numero is NumVertici + 1 (e.g. a triangle ABC holds A, B, C, A). Edge loops run to
    ''' Numero - 2, and every editor below restores the closing copy.
    ''' </summary>
    Private m_v As G2dInsPunti

#End Region

#Region " Costruttori "

    ''' <summary>
    ''' Costruisce un poligono regolare inscitto in una circonferenza.
    ''' </summary>
    ''' <param name="n">Numero di lati.</param>
    ''' <param name="c">Centro della circonferenza.</param>
    ''' <param name="p0">Un punto sulla circonferenza.</param>
    Public Shared Function RegolareInscritto(ByVal n As Integer, ByVal c As G2dPunto, ByVal p0 As G2dPunto) As G2dPoligono

        Dim i As Integer

        Dim pol As New G2dPoligono(n)

        Dim v As New G2dVettore(c, p0)
        ' One step of the full turn per side. For n = 6 it is π/3.
        Dim a As Double = Math.PI * 2 / n

        For i = 0 To n - 1
            p0 = c.Traslato(v)
            ' Setting index 0 also sets the closing copy, through the Vertice setter.
            pol(i) = p0
            v.Ruota(a)
        Next i

        Return pol

    End Function

    ''' <summary>
    ''' Costruisce l'inviluppo convesso circoscrivente di un gruppo di punti nel piano, 
    ''' ossia il poligono convesso di area minima che circoscrive i punti. 
    ''' Nella costruzione dell'inviluppo non si tiene conto dei punti allineati.
    ''' </summary>
    ''' <param name="p">Elenco dei punti.</param>
    ''' <param name="ord">True se l'elenco dei punti è già ordinato per ascissa crescente e,
    ''' a parità di ascissa, per ordinata crescente.</param>
    Public Shared Function ConvessoCircoscritto(ByVal p As IList(Of G2dPunto), ByVal ord As Boolean) As G2dPoligono

        ' Three or fewer points are taken as given: no sorting, and collinear points are kept.
        If p.Count <= 3 Then
            Return New G2dPoligono(p)
        End If

        If Not ord Then
            ' The scans below depend on p being ordered by increasing x, then increasing y.
            Sda.VetOrdinaCrescente(p, p.Count, New G2dPunto.ConfrontaPerXCresYCres)
        End If

        Dim imb0 As Integer
        Dim pol As New G2dPoligono
        imb0 = 0

        Dim isup As Integer
        Dim iinf As Integer
        Dim isup_der As Integer
        Dim iinf_der As Integer
        Dim ibyc As Integer       ' Indice finale in pol. Punto attualmente più a destra.
        ' Si noti che pol potrà avere punti diversi con la stessa ascissa.

        ibyc = -1

        isup = 0
        iinf_der = 0

        Dim dx As Double = p(0).x
        Dim i As Integer

        For i = 1 To p.Count - 1
            If p(i).x <> dx Then
                Exit For
            End If
        Next i

        ' iinf_der is the last index sharing the smallest x, i.e. the top of the left column.
        ' isup (index 0) is the bottom of that column.
        iinf_der = i - 1
        ' If every point has the same x, the hull degenerates. It becomes the lowest point,
        ' the highest if it differs, and the lowest again.
        If iinf_der = p.Count - 1 Then
            ibyc += 1
            pol.Aggiungi(p(isup))
            If p(iinf_der).y <> p(isup).y Then
                ibyc += 1
                pol.Aggiungi(p(iinf_der))
            End If
            ibyc += 1
            pol.Aggiungi(p(isup))
            Return pol
        End If

        ' Ricerca di isup_der.

        isup_der = 0
        iinf = p.Count - 1
        dx = p(p.Count - 1).x
        i = p.Count - 2
        Do While i >= 0
            If p(i).x <> dx Then
                Exit Do
            End If
            i -= 1
        Loop
        ' isup_der is the first index sharing the largest x, i.e. the bottom of the right
        ' column. iinf (last index) is its top.
        isup_der = i + 1

        ibyc = ibyc + 1
        pol.Aggiungi(p(isup))
        ' Salita dal punto inferiore:
        i = iinf_der
        i += 1
        Do While i <= isup_der
            ' Lower chain, left to right. Points on or beyond the line from isup to isup_der
            ' cannot be on this chain and are skipped. isup_der itself is never skipped,
            ' because it ends the chain.
            If G2d.PosizionePuntoRetta(p(isup), p(isup_der), p(i)) >= 0 AndAlso i < isup_der Then
                i = i + 1
                Continue Do
            End If
            Do While ibyc > 0
                ' A point stays on the stack only when the turn is strictly positive.
                ' Collinear points are therefore dropped, as the summary states.
                If G2d.PosizionePuntoRetta(pol(ibyc - 1), pol(ibyc), p(i)) > 0 Then
                    Exit Do
                End If
                pol.Elimina(ibyc)
                ibyc = ibyc - 1
            Loop
            pol.Aggiungi(p(i))
            ibyc = ibyc + 1
            i = i + 1
        Loop
        ' A right column with more than one point contributes its top as a separate vertex,
        ' forming a vertical edge.
        If iinf <> isup_der Then
            ibyc = ibyc + 1
            pol.Aggiungi(p(iinf))
        End If
        ' Salita dal punto superiore:
        imb0 = ibyc
        i = isup_der
        i -= 1
        Do While i >= iinf_der
            ' Upper chain, right to left, from iinf to iinf_der. This is the same test as the
            ' lower chain, against the line from iinf to iinf_der.
            If G2d.PosizionePuntoRetta(p(iinf), p(iinf_der), p(i)) >= 0 AndAlso i > iinf_der Then
                i = i - 1
                Continue Do
            End If
            Do While ibyc > imb0
                If G2d.PosizionePuntoRetta(pol(ibyc - 1), pol(ibyc), p(i)) > 0 Then
                    Exit Do
                End If
                pol.Elimina(ibyc)
                ibyc = ibyc - 1
            Loop
            pol.Aggiungi(p(i))
            ibyc = ibyc + 1
            i = i - 1
        Loop
        ' As on the right, a left column with more than one point closes with a vertical edge
        ' back to isup.
        If iinf_der <> isup Then
            pol.Aggiungi(p(isup))
            ibyc += 1
        End If

        pol.EliminaVerticiConsecutiviUguali(0.00000001)

        Return pol

    End Function

    ''' <summary>
    ''' Costruisce un diagramma lineare distribuito sotto un segmento.
    ''' </summary>
    ''' <param name="p0">Primo punto del segmento principale del diagramma.</param>
    ''' <param name="p1">Secondo punto del segmento principale del diagramma.</param>
    ''' <param name="v0">Valore del diagramma nel primo punto.</param>
    ''' <param name="v1">Valore del diagramma nel secondo punto.</param>
    ''' <param name="h"> Fattore di scala verticale del diagramma.</param>
    ''' <param name="allv">Indicazione sull'allineamento verticale del diagramma.</param>
    Public Shared Function DiagrammaLineare(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal v0 As Double, ByVal v1 As Double, _
                                            ByVal h As Double, ByVal allv As G2d.AllinVert) As G2dPoligono

        Dim a0 As G2dPunto = Nothing, a1 As G2dPunto = Nothing
        Dim vd As G2dVettore

        ' PuntiSuDiagramma fills vd, a0 and a1. If it fails, Nothing is returned.
        If Not G2d.PuntiSuDiagramma(p0, p1, v0, v1, h, allv, vd, a0, a1) Then
            Return Nothing
        End If

        Dim pol As New G2dPoligono(4)

        ' The outline runs along the shifted segment from p0 to p1, then back through the
        ' diagram ends a1 and a0.
        pol(0) = p0 + vd
        pol(1) = p1 + vd
        pol(2) = a1
        pol(3) = a0

        Return pol

    End Function

    ''' <summary>
    ''' Costruisce un diagramma lineare distribuito con rapidità variabile sotto un segmento.
    ''' </summary>
    ''' <param name="p0">Primo punto del segmento principale del diagramma.</param>
    ''' <param name="p1">Secondo punto del segmento principale del diagramma.</param>
    ''' <param name="x">Ascisse dei punti del diagramma rappresentativi del grafico.</param>
    ''' <param name="v">Ordinate dei punti del diagramma rappresentative del grafico.</param>
    ''' <param name="h"> Fattore di scala verticale del diagramma.</param>
    ''' <param name="inv">True se le ascisse sono disposte in ordine temporale inverso.</param>
    ''' <param name="allv">Indicazione sull'allineamento verticale del diagramma.</param>
    Public Shared Function DiagrammaLineare(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                            ByVal x As IList(Of Double), ByVal v As IList(Of Double), _
                                            ByVal h As Double, ByVal inv As Boolean, _
                                            ByVal allv As G2d.AllinVert) As G2dPoligono

        Dim n As Integer = Math.Min(x.Count, v.Count)
        Dim a(n - 1) As G2dPunto
        Dim vd As G2dVettore

        If Not G2d.PuntiSuDiagramma(p0, p1, x, v, h, inv, allv, vd, a) Then
            Return Nothing
        End If

        Dim pol As New G2dPoligono(n + 2)

        pol(0) = p0 + vd
        pol(1) = p1 + vd

        Dim i As Integer
        For i = 0 To n - 1
            ' The diagram points are taken in reverse so the outline returns from the p1 end.
            ' For n = 3, pol(2) = a(2), pol(3) = a(1), pol(4) = a(0).
            pol(2 + i) = a(n - 1 - i)
        Next i

        Return pol

    End Function

    ''' <summary>
    ''' Costruisce un diagramma lineare distribuito con rapidità variabile in modo discontinuo sotto un segmento.
    ''' </summary>
    ''' <param name="p0">Primo punto del segmento principale del diagramma.</param>
    ''' <param name="p1">Secondo punto del segmento principale del diagramma.</param>
    ''' <param name="x">Ascisse dei punti del diagramma rappresentativi del grafico.</param>
    ''' <param name="v">Ordinate dei punti del diagramma rappresentative del grafico.</param>
    ''' <param name="cvp">Costante di scala verticale del diagramma per le parti positive 
    ''' (nel verso del vettore di traslazione applicato al segmento principale).</param>
    ''' <param name="cvn">Costante di scala verticale del diagramma per le parti negative 
    ''' (nel verso opposto del vettore di traslazione applicato al segmento principale 
    ''' nel disegnare il contorno del diagramma).</param>
    ''' <param name="allv">Indicazione sull'allineamento verticale del diagramma.</param>
    Public Shared Function DiagrammaLineare(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                            ByVal x As IList(Of Double), ByVal v As IList(Of Double), _
                                            ByVal cvp As Double, ByVal cvn As Double, _
                                            ByVal allv As G2d.AllinVert) As G2dPoligono

        Dim n As Integer = Math.Min(x.Count, v.Count)
        Dim a(n - 1) As G2dPunto
        Dim vd As G2dVettore

        If Not G2d.PuntiSuDiagramma(p0, p1, x, v, cvp, cvn, allv, vd, a) Then
            Return Nothing
        End If

        Dim pol As New G2dPoligono(n + 2)

        pol(0) = p0 + vd
        pol(1) = p1 + vd

        Dim i As Integer
        For i = 0 To n - 1
            pol(2 + i) = a(n - 1 - i)
        Next i

        Return pol

    End Function

    ''' <summary>
    ''' Costruisce i poligoni i cui vertici sono costituiti i segmenti connessi.
    ''' </summary>
    ''' <param name="ls">Lista di segmenti.</param>
    ''' <param name="prec">Distanza minima fra due vertici consecutivi del poligono. 
    ''' Due punti entro tale distanza sono considerati coincidenti.</param>
    ''' <returns>Un vettore di poligoni. In ogni poligono i vertici consecutivi 
    ''' distano più di prec.</returns>
    Public Shared Function SegmentiConnessi(ByVal ls As IList(Of G2dSegmento), ByVal prec As Double) As G2dPoligono()

        ' Fewer than three segments cannot enclose a polygon, and a negative prec is rejected.
        ' Both cases return an empty array.
        If ls.Count < 3 OrElse prec < 0.0 Then
            Return New G2dPoligono() {}
        End If

        Dim lpol As New List(Of G2dPoligono)
        ' Segment states: 0 free, 1 taken by the polygon being built, 2 consumed for good.
        Dim fatto(ls.Count - 1) As Byte
        Dim pol As G2dPoligono
        Dim i As Integer, j As Integer, k As Integer
        i = 0
        Do While i < fatto.Length
            pol = SegmentiConnessiPoligono(ls, fatto, i, prec)
            If pol IsNot Nothing Then
                lpol.Add(pol)
                ' On success, the segments of this polygon become permanently consumed.
                For j = 0 To fatto.Length - 1
                    If fatto(j) = &H1 Then
                        fatto(j) = &H2
                    End If
                Next
            Else
                ' On failure, the segments tried are released so that later starts may use
                ' them.
                For k = 0 To fatto.Length - 1
                    If fatto(k) = &H1 Then
                        fatto(k) = &H0
                    End If
                Next
            End If
            ' The starting segment is consumed either way. Each start is tried only once,
            ' which guarantees the outer loop ends.
            fatto(i) = &H2
            Do While i < fatto.Length AndAlso fatto(i) <> &H0
                i = i + 1
            Loop
        Loop

        Return lpol.ToArray

    End Function

    ''' <summary>
    ''' Costruisce il poligono la cui lista di vertici è costituita dalla lista di 
    ''' segmenti connessi a partire dal segmento di indice iseg0.
    ''' </summary>
    ''' <param name="ls">Lista di segmenti.</param>
    ''' <param name="fs">Vettore degli stati dei segmenti in ls. Uno stato 
    ''' diverso da 0 segnala che il segmento corrispondente viene già utilizzato da un poligono precedente. 
    ''' Lo stesso vettore viene aggiornato per i segmenti che verranno aggiunti al 
    ''' poligono calcolato.</param>
    ''' <param name="iseg0">Indice del segmento da cui partire.</param>
    ''' <param name="prec">Distanza minima fra due vertici consecutivi. Due punti entro tale distanza
    ''' sono considerati coincidenti.</param>
    ''' <returns>Poligono costruito a partire dalla lista di segmenti fornita oppure Nothing se il
    ''' poligono non può essere costruito.</returns>
    Private Shared Function SegmentiConnessiPoligono(ByVal ls As IList(Of G2dSegmento), ByVal fs As Byte(), _
                                                     ByVal iseg0 As Integer, ByVal prec As Double) As G2dPoligono

        If fs(iseg0) <> &H0 Then
            Return Nothing
        End If

        ' Squared distances are compared against prec², which avoids square roots.
        Dim prec2 As Double = prec * prec
        Dim lv As New List(Of G2dPunto)

        lv.Add(ls(iseg0).p0)
        lv.Add(ls(iseg0).p1)
        fs(iseg0) = &H1

        Dim i As Integer = 0
        Do While i < ls.Count
            If fs(i) <> &H0 Then
                i = i + 1
                Continue Do
            End If
            ' A segment shorter than prec is discarded permanently. The caller resets only
            ' state 1, so it stays discarded even if this polygon fails.
            If G2d.DistanzaPuntoPunto2(ls(i).p0, ls(i).p1) <= prec2 Then
                fs(i) = &H2
                i = i + 1
                Continue Do
            End If
            ' A segment touching the head of the chain with p0 prepends its other end. One
            ' touching the tail appends it. The p1 tests below do the same for reversed
            ' segments.
            If G2d.DistanzaPuntoPunto2(ls(i).p0, lv(0)) <= prec2 Then
                fs(i) = &H1
                lv.Insert(0, ls(i).p1)
                ' The scan restarts from the first segment, since an attached segment may make
                ' an earlier one fit.
                i = 0
            ElseIf G2d.DistanzaPuntoPunto2(ls(i).p0, lv(lv.Count - 1)) <= prec2 Then
                fs(i) = &H1
                lv.Add(ls(i).p1)
                i = 0
            End If
            ' The chain is complete once its head and tail come within prec.
            If G2d.DistanzaPuntoPunto2(lv(0), lv(lv.Count - 1)) <= prec2 Then
                Exit Do
            End If
            If fs(i) = &H0 AndAlso G2d.DistanzaPuntoPunto2(ls(i).p1, lv(0)) <= prec2 Then
                fs(i) = &H1
                lv.Insert(0, ls(i).p0)
                i = 0
            ElseIf fs(i) = &H0 AndAlso G2d.DistanzaPuntoPunto2(ls(i).p1, lv(lv.Count - 1)) <= prec2 Then
                fs(i) = &H1
                lv.Add(ls(i).p0)
                i = 0
            End If
            If G2d.DistanzaPuntoPunto2(lv(0), lv(lv.Count - 1)) <= prec2 Then
                Exit Do
            End If
            i = i + 1
        Loop
        ' An open chain yields Nothing. Its segments are left in state 1 for the caller to
        ' release.
        If G2d.DistanzaPuntoPunto2(lv(0), lv(lv.Count - 1)) > prec2 Then
            Return Nothing
        End If
        ' The last point repeats the first within prec. It is dropped, and the constructor
        ' then appends the exact closing copy.
        lv.RemoveAt(lv.Count - 1)

        Dim pol As New G2dPoligono(lv)

        Return pol

    End Function

    ''' <summary>
    ''' Costruisce un poligono vuoto (con meno di 4 vertici).
    ''' </summary>
    Public Sub New()
        m_v = New G2dInsPunti
        m_ori = 0
        m_orm = True
    End Sub

    ''' <summary>
    ''' Costruisce un poligono di n vertici, tutti inizialmente uguali a G2dPunto.Zero.
    ''' </summary>
    ''' <param name="n">Numero di punti.</param>
    Public Sub New(ByVal n As Integer)
        m_v = New G2dInsPunti(n + 1, G2dPunto.Zero)
        m_ori = 0
        m_orm = True
    End Sub

    ''' <summary>
    ''' Costruisce un poligono tramite un vettore di punti.
    ''' </summary>
    ''' <param name="v">Vettore di punti del poligono.</param>
    Public Sub New(ByVal v() As G2dPunto)
        Me.New(v, 0, v.Length)
    End Sub

    ''' <summary>
    ''' Costruisce un poligono tramite parte di un vettore di punti.
    ''' </summary>
    ''' <param name="v">Vettore di punti da cui estrarre la lista dei vertici.</param>
    ''' <param name="i">Indice iniziale nel vettore v.</param>
    ''' <param name="n">Numero di vertici, partendo da v(i).</param>
    Public Sub New(ByVal v() As G2dPunto, ByVal i As Integer, ByVal n As Integer)
        ' The ring is closed only if the last point differs from the first, so an already
        ' closed list is not doubled. A single point is stored without a closing copy.
        m_v = New G2dInsPunti(v, i, n)
        If m_v.Numero > 1 Then
            If Not m_v(0).Equals(m_v(m_v.Numero - 1)) Then
                m_v.Aggiungi(m_v(0))
            End If
        End If
        m_ori = 0
        m_orm = True
    End Sub

    ''' <summary>
    ''' Costruisce un poligono tramite una lista di punti.
    ''' </summary>
    ''' <param name="l">Lista di punti. Il poligono verrà costruito con la copia dei punti di l.</param>
    Public Sub New(ByVal l As IList(Of G2dPunto))
        m_v = New G2dInsPunti(l)
        If m_v.Numero > 1 Then
            If Not m_v(0).Equals(m_v(m_v.Numero - 1)) Then
                m_v.Aggiungi(m_v(0))
            End If
        End If
        m_ori = 0
        m_orm = True
    End Sub

#End Region

#Region " Modificatori della curva e dei suoi vertici "

    ''' <summary>Definizione sintetica di un vertice del poligono.</summary>
    Default Public Property Vertice(ByVal i As Integer) As G2dPunto
        Get
            Return m_v(i)
        End Get
        Set(ByVal value As G2dPunto)
            ' Index 0 and the last index are the same vertex, so writing either one updates
            ' both.
            If i = 0 OrElse i = m_v.Numero - 1 Then
                m_v(0) = value
                m_v(m_v.Numero - 1) = value
            Else
                m_v(i) = value
            End If
            ' Any vertex change makes the cached orientation stale.
            m_orm = True
        End Set
    End Property

    ''' <summary>Numero di lati del poligono.</summary>
    Public ReadOnly Property NumLati() As Integer
        Get
            If m_v.Numero = 0 Then
                Return 0
            Else
                Return m_v.Numero - 1
            End If
        End Get
    End Property

    ''' <summary>Numero di vertici del poligono.</summary>
    Public ReadOnly Property NumVertici() As Integer
        Get
            If m_v.Numero = 0 Then
                Return 0
            Else
                Return m_v.Numero - 1
            End If
        End Get
    End Property

    ''' <summary>True se il poligono non ha abbastanza vertici (ha meno di tre lati).</summary>
    Public ReadOnly Property Vuoto() As Boolean
        Get
            If m_v.Numero - 1 < 3 Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Verso di percorrenza dei vertici del poligono. 
    '''E' determinato dal segno delle area (area da vertici in senso antiorario è positiva;
    ''' area da vertici in senso orario è negativa).
    ''' </summary>
    ''' <remarks>I vertici in senso orario o in senso antiorario di un poligono concorde 
    ''' sono visti indipendentemente dall'orientamento degli assi associato al poligono.</remarks>
    Public Property Antiorario() As Boolean
        Get
            OriCalcola()
            If m_ori > 0 Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If Antiorario <> value Then
                OriInverti()
            End If
        End Set
    End Property

    ''' <summary>Svuota il poligono.</summary>
    Public Sub Svuota()
        m_v.Svuota()
        m_ori = 0
        m_orm = True
    End Sub

    ''' <summary>
    ''' Definisce un vertice del poligono.
    ''' </summary>
    ''' <param name="i">Indice del vertice da modificare.</param>
    ''' <param name="x">Ascissa.</param>
    ''' <param name="y">Ordinata.</param>
    Public Sub Imposta(ByVal i As Integer, ByVal x As Double, ByVal y As Double)
        Me(i) = New G2dPunto(x, y)
    End Sub

    ''' <summary>
    ''' Definisce un vertice del poligono.
    ''' </summary>
    ''' <param name="i">Indice del vertice da modificare.</param>
    ''' <param name="p">Punto da assegnare al vertice di indice i.</param>
    Public Sub Imposta(ByVal i As Integer, ByVal p As G2dPunto)
        Me(i) = p
    End Sub

    ''' <summary>
    ''' Aggiunge un vertice in fondo al poligono.
    ''' </summary>
    ''' <param name="x">Ascissa.</param>
    ''' <param name="y">Ordinata.</param>
    ''' <remarks>Si mantiene la condizione che l'ultimo vertice sia uguale al primo.</remarks>
    Public Sub Aggiungi(ByVal x As Double, ByVal y As Double)
        Aggiungi(New G2dPunto(x, y))
    End Sub

    ''' <summary>
    ''' Aggiunge un vertice in fondo al poligono.
    ''' </summary>
    ''' <param name="p">Punto da aggiungere al poligono.</param>
    ''' <remarks>Si mantiene la condizione che il primo coincida con l'ultimo.</remarks>
    Public Sub Aggiungi(ByVal p As G2dPunto)
        If m_v.Numero > 0 Then
            ' The closing copy is duplicated, then the old closing slot is overwritten. The
            ' new point lands just before the closing copy: A,B,A becomes A,B,A,A, then
            ' A,B,p,A.
            m_v.Aggiungi(m_v(0))
            m_v(m_v.Numero - 2) = p
        Else
            ' An empty polygon stores the first point twice: as vertex and as closing copy.
            m_v.Aggiungi(p)
            m_v.Aggiungi(p)
        End If
        m_orm = True
    End Sub

    ''' <summary>
    ''' Aggiunge un gruppo di punti in fondo al poligono.
    ''' </summary>
    ''' <param name="c">Gruppo di punti da aggiungere alla fine del poligono.</param>
    ''' <remarks>Si mantiene la condizione che l'ultimo vertice sia uguale al primo.</remarks>
    Public Sub Aggiungi(ByVal c As ICollection(Of G2dPunto))
        If m_v.Numero > 0 Then
            ' The closing copy is dropped before the collection is appended, then re-created
            ' from the first vertex.
            m_v.Rimuovi()
        End If
        m_v.Aggiungi(c)
        If m_v.Numero > 0 Then
            m_v.Aggiungi(m_v(0))
        End If
        m_orm = True
    End Sub

    ''' <summary>
    ''' Inserisce un vertice nel poligono.
    ''' </summary>
    ''' <param name="x">Ascissa.</param>
    ''' <param name="y">Ordinata.</param>
    ''' <param name="i">Indice da assegnare al vertice.</param>
    Public Sub Inserisci(ByVal x As Double, ByVal y As Double, ByVal i As Integer)
        Inserisci(New G2dPunto(x, y), i)
    End Sub

    ''' <summary>
    ''' Inserisce un vertice nel poligono.
    ''' </summary>
    ''' <param name="p">Punto da assegnare al vertice.</param>
    ''' <param name="i">Indice da assegnare al vertice.</param>
    Public Sub Inserisci(ByVal p As G2dPunto, ByVal i As Integer)
        If m_v.Numero = 0 Then
            m_v.Aggiungi(p)
            m_v.Aggiungi(p)
        Else
            m_v.Inserisci(p, i)
            ' Inserting at 0 makes p the first vertex, so the closing copy must become p too.
            If i = 0 Then
                m_v(m_v.Numero - 1) = p
            End If
        End If
        m_orm = True
    End Sub

    ''' <summary>
    ''' Inserisce un gruppo di punti nel poligono.
    ''' </summary>
    ''' <param name="c">Gruppo di punti da inserire nel poligono.</param>
    ''' <param name="i">Indice iniziale da assegnare ai vertici.</param>
    ''' <remarks>Si mantiene la condizione che l'ultimo vertice sia uguale al primo.</remarks>
    Public Sub Inserisci(ByVal c As ICollection(Of G2dPunto), ByVal i As Integer)
        If m_v.Numero > 0 Then
            m_v.Rimuovi()
        End If
        m_v.Inserisci(c, i)
        If m_v.Numero > 0 Then
            m_v.Aggiungi(m_v(0))
        End If
        m_orm = True
    End Sub

    ''' <summary>
    ''' Rimuove l'ultimo vertice del poligono.
    ''' </summary>
    ''' <remarks>Si mantiene la condizione che il primo sia uguale all'ultimo.</remarks>
    Public Sub Rimuovi()
        ' With a single vertex plus its closing copy, removing the vertex leaves nothing, so
        ' the polygon is cleared.
        If m_v.Numero < 3 Then
            m_v.Svuota()
        Else
            ' Numero - 2 is the last real vertex. The closing copy is kept.
            m_v.Elimina(m_v.Numero - 2)
        End If
        m_orm = True
    End Sub

    ''' <summary>
    ''' Elimina un vertice.
    ''' </summary>
    ''' <param name="i">Indice del vertice da eliminare.</param>
    ''' <remarks>Se i=0 l'ultimo vertice viene aggiornato in modo da coincidere
    ''' con il nuovo primo vertice.</remarks>
    Public Sub Elimina(ByVal i As Integer)
        If m_v.Numero < 3 Then
            m_v.Svuota()
        Else
            m_v.Elimina(i)
            ' Removing the first vertex promotes the next one, and the closing copy follows
            ' it.
            If i = 0 Then
                m_v(m_v.Numero - 1) = m_v(0)
            End If
        End If
        m_orm = True
    End Sub

    ''' <summary>
    ''' Esegue la traslazione del poligono nella direzione del vettore v 
    ''' e di norma uguale al modulo di v.
    ''' </summary>
    Public Sub Trasla(ByVal v As G2dVettore) Implements IG2dLinea.Trasla
        ' Translation and rotation keep the traversal direction, so the cached orientation
        ' stays valid. Trasforma marks it stale because an affine map can reflect.
        m_v.Trasla(v)
    End Sub

    ''' <summary>
    ''' Esegue la rotazione di teta (in radianti, positiva in senso antiorario) del 
    ''' poligono attorno al punto (x0, y0).
    ''' </summary>
    Public Sub Ruota(ByVal teta As Double, ByVal x0 As Double, ByVal y0 As Double) Implements IG2dLinea.Ruota
        m_v.Ruota(teta, x0, y0)
    End Sub

    ''' <summary>
    ''' Trasforma il poligono secondo una trasformazione affine del piano.
    ''' </summary>
    ''' <param name="t">Trasformazione affine del piano.</param>
    Public Sub Trasforma(ByVal t As G2dTrasf) Implements IG2dLinea.Trasforma
        m_v.Trasforma(t)
        m_orm = True
    End Sub

#End Region

#Region " Caratteristiche della curva "

    ''' <summary>Indica se il poligono è limitato.</summary>
    Public ReadOnly Property Limitato() As Boolean Implements IG2dArea.Limitato
        Get
            Return True
        End Get
    End Property

    ''' <summary>Restituisce il rettangolo minimo di facce parallele agli assi
    ''' che include il poligono.</summary>
    Public Function Limiti() As G2dRett Implements IG2dArea.Limiti
        Return m_v.Limiti
    End Function

    ''' <summary>Lunghezza del perimetro lineare.</summary>
    Public Function Perimetro() As Double Implements IG2dLineaChiusa.Perimetro, IG2dLineaChiusa.Lunghezza
        Dim i As Integer
        Perimetro = 0
        ' The loop runs to Numero - 2, so it includes the closing edge from the last vertex
        ' back to the first. An empty polygon gives 0.
        For i = 0 To m_v.Numero - 2
            Perimetro = Perimetro + G2d.DistanzaPuntoPunto(m_v(i), m_v(i + 1))
        Next i
    End Function

    ''' <summary>Area della superficie racchiusa dal poligono.</summary>
    Public Function Area() As Double Implements IG2dArea.Area
        Area = G2d.AreaPoli(m_v, NumVertici)
        ' Antiorario is defined by the sign of the area. Flipping it for clockwise order makes
        ' the result independent of the traversal direction.
        If Not Antiorario Then
            Area = -Area
        End If
    End Function

    ''' <summary>Restituisce il baricentro del poligono.</summary>
    Public Function Baricentro() As G2dPunto Implements IG2dArea.Baricentro
        Dim b As G2dPunto, a As Double
        ' The area returned alongside the centroid is not used.
        a = G2d.CentroidePoli(m_v, NumVertici, b)
        Return b
    End Function

    ''' <summary>
    ''' Restituiscono i momenti statici dell'area piana rispetto ad un punto
    ''' fisso p0 del piano.
    ''' </summary>
    ''' <param name="p0">Riferimento per il calcolo del momento statico.</param>
    ''' <param name="sx">Momento statico rispetto all'asse x.</param>
    ''' <param name="sy">Momento statico rispetto all'asse y.</param>
    Public Sub MomStatici(ByVal p0 As G2dPunto, ByRef Sx As Double, ByRef Sy As Double) Implements IG2dArea.MomStatici
        G2d.MomStaticiPoli(m_v, NumVertici, p0, Sx, Sy)
    End Sub

    ''' <summary>
    ''' Restituiscono i momenti di inerzia e centrifughi dell'area piana
    ''' rispetto agli assi passanti per il baricentro della stessa area.
    ''' </summary>
    ''' <param name="jx">Momento di inerzia rispetto all'asse baricentrico x.</param>
    ''' <param name="jy">Momento di inerzia rispetto all'asse baricentrico y.</param>
    ''' <param name="jxy">Momento centrifugo rispetto agli assi baricentrici.</param>
    Public Sub MomInerziaCen(ByRef Jx As Double, ByRef Jy As Double, ByRef Jxy As Double) Implements IG2dArea.MomInerziaCen
        G2d.MomInerziaPoli(m_v, NumVertici, Jx, Jy, Jxy)
    End Sub

    ''' <summary>Indica se il punto p è interno od appartiene al poligono.</summary>
    Public Function Contiene(ByVal p As G2dPunto) As Boolean Implements IG2dArea.Contiene

        Dim i As Integer
        i = G2d.PuntoInPoli(m_v, NumVertici, p)
        ' The sign of PuntoInPoli follows the traversal direction, so it is matched against
        ' Antiorario. A zero result gives False.
        If (i > 0 AndAlso Antiorario) OrElse (i < 0 AndAlso Not Antiorario) Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>Punto del poligono corrispondente al parametro t.</summary>
    Public Function Punto(ByVal t As Double) As G2dPunto Implements IG2dLinea.Punto

        ' A parameter outside [0, 1] returns the first vertex.
        If t < 0.0 Or t > 1.0 Then
            Return m_v(0)
        End If

        Dim d1 As Double, p As Double, p_prec As Double, p_prec_prec As Double
        Dim i As Integer

        p = Perimetro()
        p_prec_prec = 0.0
        p_prec = 0.0

        For i = 1 To m_v.Numero - 1
            d1 = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_v(i - 1), m_v(i)))
            p_prec = p_prec + d1 / p
            If p_prec >= t AndAlso d1 > 0 Then
                Return G2d.PuntoMedio(m_v(i - 1), m_v(i), p * (t - p_prec_prec) / d1)
            End If
            p_prec_prec = p_prec
        Next i
        If m_v.Numero > 0 Then Return m_v(0)

    End Function

    ''' <summary>Numero di punti di controllo.</summary>
    Private ReadOnly Property PcNum() As Integer Implements IG2dLinea.PcNum
        Get
            Return NumVertici()
        End Get
    End Property

    ''' <summary>Punto di controllo.</summary>
    Private Property PcPunto(ByVal i As Integer) As G2dPunto Implements IG2dLinea.PcVal
        Get
            Return Me(i)
        End Get
        Set(ByVal value As G2dPunto)
            Me(i) = value
        End Set
    End Property

#End Region

#Region " Punto più vicino e proiezione del punto "

    ''' <summary>
    ''' Distanza del punto d dalla linea.
    ''' </summary>
    ''' <param name="p">Riferimento per il calcolo della distanza.</param>
    ''' <remarks>Il metodo Distanza lavora solo sul contorno. Perciò, se l'area piana è chiusa, 
    ''' esso va utilizzato ed interpretato in modo diverso rispetto alla distanza enunciata
    ''' con più generalità dagli oggetti che ereditano da IG2dArea. Per un poligono i metodi
    ''' di distanza possono restituire valori diversi nei due casi.</remarks>
    Public Overloads Function Distanza(ByVal p As G2dPunto) As Double Implements IG2dLinea.Distanza
        Dim d2 As Double, i As Integer
        LatoVicino(p, i, d2)
        ' With no edges, LatoVicino leaves i at -1 and d2 at Double.MaxValue. That value is
        ' returned unrooted.
        If i > -1 Then
            d2 = Math.Sqrt(d2)
        End If
        Return d2
    End Function

    ''' <summary>
    ''' Proietta il punto p sulla linea.
    ''' </summary>
    ''' <param name="p">Punto da proiettare.</param>
    ''' <param name="ppr">Restituisce la proiezione ortogonale di p sul lato più vicino.
    ''' Se il poligono non ha lati, ppr restituisce una copia di p.</param>
    ''' <returns>False se la proiezione non è stata trovata.</returns>
    Public Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean Implements IG2dLinea.Proietta
        Dim d2 As Double, i As Integer
        LatoVicino(p, i, d2)
        If i > -1 Then
            ' i is at most Numero - 2, so i + 1 is a valid index.
            Return G2d.ProiettaPuntoSuSegmento(m_v(i), m_v(i + 1), p, ppr)
        End If
        ppr = p.Clone
        Return False
    End Function

#End Region

#Region " Intersezioni "

    ''' <summary>
    ''' Indica se il_poligono corrente interseca il segmento di estremi p0 e p1.
    ''' </summary>
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Return G2d.IntersecaPoligonoSegmento(m_v, NumVertici, p0, p1)
    End Function

    ''' <summary>
    ''' Indica il numero di punti di intersezione di un segmento con il poligono corrente. I punti di intersezione
    ''' vengono memorizzati in ip il cui contenuto viene aggiornato.
    ''' </summary>
    Public Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Return G2d.IntersecaPoligonoSegmento(m_v, NumVertici, p0, p1, ip)
    End Function

    ''' <summary>
    ''' Indica se il_poligono corrente interseca una retta di punto noto pr e direzione vr.
    ''' Se rag=True, l'intersezione viene calcolata su una semiretta con origine in pr e direzione vr.
    ''' </summary>
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, Optional ByVal rag As Boolean = False) As Boolean Implements IG2dLinea.Interseca
        Return G2d.IntersecaPoligonoRetta(m_v, NumVertici, pr, vr, rag)
    End Function

    ''' <summary>
    ''' Restituisce il numero di punti di intersezione tra una retta di punto noto pr e direzione vr
    ''' ed il poligono. Le intersezioni vengono memorizzate in ip il cui contenuto viene
    ''' aggiornato.
    ''' </summary>
    Public Function Interseca(ByVal pr As G2dPunto, ByVal vr As G2dVettore, _
                              ByVal ip As G2dInsPunti, Optional ByVal rag As Boolean = False) As Integer Implements IG2dLinea.Interseca
        Return G2d.IntersecaPoligonoRetta(m_v, NumVertici, pr, vr, ip, rag)
    End Function

    ''' <summary>
    ''' Indica se il poligono corrente interseca l'arco di circonferenza di centro c
    ''' ed estremi p0 e p1.
    ''' </summary>
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto) As Boolean Implements IG2dLinea.Interseca
        Return G2d.IntersecaPoligonoArco(m_v, NumVertici, c, p0, p1)
    End Function

    ''' <summary>
    ''' Restituisce il numero di punti di intersezione tra un arco di circonferenza di centro c
    ''' ed estremi p0 e p1 ed il poligono. Le intersezione vengono memorizzate in ip il cui 
    ''' contenuto viene aggiornato.
    ''' </summary>
    Public Function Interseca(ByVal c As G2dPunto, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                              ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Return G2d.IntersecaPoligonoArco(m_v, NumVertici, c, p0, p1, ip)
    End Function

    ''' <summary>
    ''' Intersezione della linea poligonale con una generica linea lin.
    ''' </summary>
    ''' <param name="lin">Linea da intersecare.</param>
    ''' <returns>True se esiste almeno un punto di intersezione o tangenza.</returns>
    Public Function Interseca(ByVal lin As IG2dLinea) As Boolean Implements IG2dLinea.Interseca
        Dim i As Integer
        For i = 1 To m_v.Numero - 1
            If lin.Interseca(m_v(i - 1), m_v(i)) Then
                Return True
            End If
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Intersezione della linea poligonale con una generica linea lin.
    ''' </summary>
    ''' <param name="lin">Linea da intersecare.</param>
    ''' <param name="ip">Insieme in cui vengono memorizzati i punti di intersezione trovati.</param>
    ''' <returns>Il numero complessivo di punti di intersezione o tangenza.</returns>
    Public Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer Implements IG2dLinea.Interseca
        Dim i As Integer, n As Integer, j0 As Integer, k0 As Integer
        n = 0
        For i = 1 To m_v.Numero - 1
            j0 = lin.Interseca(m_v(i - 1), m_v(i), ip)
            ' k0 is the first of the points just added for this edge. The Max guards against a
            ' count larger than the set.
            k0 = Math.Max(ip.Numero - j0, 0)
            Do While k0 < ip.Numero
                ' An intersection exactly at the end vertex of the edge is reported again as
                ' the start of the next edge. It is removed here, so each vertex is counted
                ' once, including the closing vertex found on the first edge.
                If m_v(i).Equals(ip(k0)) Then
                    ip.Elimina(k0)
                    j0 = j0 - 1
                Else
                    k0 = k0 + 1
                End If
            Loop
            n = n + j0
        Next i
        Return n
    End Function

#End Region

#Region " Semplicità "

    ''' <summary>Indica se il poligono è semplice.</summary>
    Public Function Semplice() As Boolean
        Return G2d.SemplicePoli(m_v, NumVertici)
    End Function

#End Region

#Region " Spessore "

    ''' <summary>Spessore del poligono in una direzione assegnata.</summary>
    ''' <param name="pr">Punto notto su di una retta</param>
    ''' <param name="vr">Vettore direzionale della retta.</param>
    Public Function Larghezza(ByVal pr As G2dPunto, ByVal vr As G2dVettore) As Double

        If vr.Nullo Then
            Return 0.0
        End If

        Dim ip As New G2dInsPunti
        Dim l As Double, i As Integer
        Dim i0 As Integer

        i0 = G2d.IntersecaPoligonoRetta(m_v, NumVertici, pr, vr, ip, False)

        ' At least two crossings are needed to bound a chord.
        If i0 <= 1 Then
            Return 0.0
        End If

        ' Sorting along vr makes consecutive crossings the ends of chords.
        ip.OrdinaDirezioneCres(vr)

        Larghezza = 0.0
        For i = 0 To ip.Numero - 2
            Dim pm As G2dPunto = G2d.PuntoMedio(ip(i), ip(i + 1), 0.5)
            ' Only chords whose midpoint is inside are summed, so gaps of a concave polygon
            ' are excluded. Example: crossings at 0, 2, 5 and 6 along the line, inside on 0–2
            ' and 5–6, give a width of 3.
            If Contiene(pm) Then
                l = G2d.DistanzaPuntoPunto2(ip(i), ip(i + 1))
                Larghezza = Larghezza + Math.Sqrt(l)
            End If
        Next i

    End Function

#End Region

#Region " Apertura e spezzamento "

    ''' <summary>
    ''' Trasforma il poligono corrente in una polilinea, aprendolo
    ''' nel punto di intersezione tra la semiretta di origine pr e 
    ''' vettore direzionale vr e lo stesso poligono. Il punto di
    ''' intersezione viene messo per primo nella polilinea.
    ''' Se la semiretta interseca il perimetro in più punti, si prende come 
    ''' punto di intersezione quello più vicino al punto pr.
    ''' </summary>
    Public Function Apri(ByVal pr As G2dPunto, ByVal vr As G2dVettore) As G2dPolilinea
        Dim i As Integer, pi0 As G2dPunto, pi1 As G2dPunto
        Dim ip As New G2dInsPunti, isg As New SdaVetInteri, i0 As Integer
        ' A polygon with fewer than two vertices cannot be opened.
        If m_v.Numero < 3 Then
            Return Nothing
        End If
        For i = 0 To m_v.Numero - 2
            i0 = G2d.IntersecaSegmentoRaggio(m_v(i), m_v(i + 1), pr, vr, pi0, pi1)
            ' A hit at the end vertex of a segment is skipped, because the next segment
            ' reports it as its start.
            If i0 = 1 And Not pi0.Equals(m_v(i + 1)) Then
                ip.Aggiungi(pi0)
                isg.Aggiungi(i)
            End If
        Next i
        Dim ii As Integer = 0
        If ip.Numero <= 0 Then
            Return Nothing
        ElseIf ip.Numero > 1 Then
            ' Among several hits, the one nearest pr wins. On equal distances the earliest
            ' edge wins.
            Dim d20, d2m As Double
            d20 = G2d.DistanzaPuntoPunto2(pr, ip(0))
            d2m = d20
            ii = 0
            For i = 1 To ip.Numero - 1
                d20 = G2d.DistanzaPuntoPunto2(pr, ip(i))
                If d20 < d2m Then
                    d2m = d20
                    ii = i
                End If
            Next i
        Else
            ii = 0
        End If
        Return ApriInPunto(isg(ii), ip(ii))
    End Function

    ''' <summary>
    ''' Spezza la linea poligonale in corrispondenza delle intersezioni con
    ''' il segmento di estremi p0 e p1, inserendo i punti di intersezione come vertici.
    ''' </summary>
    Public Sub Spezza(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)

        Dim ip1 As G2dPunto = Nothing, ip2 As G2dPunto = Nothing
        Dim k As Integer, i As Integer, d2p1 As Double, d2p2 As Double

        i = 0
        Do While i < m_v.Numero - 1
            k = G2d.IntersecaSegmenti(p0, p1, m_v(i), m_v(i + 1), ip1, ip2)
            If k = 1 Then
                ' i is advanced past the inserted points, so the new sub-edges are not tested
                ' again.
                m_v.Inserisci(ip1, i + 1)
                i = i + 1
            ElseIf k = 2 Then
                d2p1 = G2d.DistanzaPuntoPunto2(m_v(i), ip1)
                d2p2 = G2d.DistanzaPuntoPunto2(m_v(i), ip2)
                ' Both points are inserted at i + 1, so the one inserted second comes first.
                ' The point nearer m_v(i) ends up first along the edge.
                If d2p1 < d2p2 Then
                    m_v.Inserisci(ip2, i + 1)
                    m_v.Inserisci(ip1, i + 1)
                Else
                    m_v.Inserisci(ip1, i + 1)
                    m_v.Inserisci(ip2, i + 1)
                End If
                i = i + 2
            End If
            i = i + 1
        Loop

    End Sub

#End Region

#Region " Trasposizione geometrica "

    ''' <summary>
    ''' Trasporta il poligono lungo la normale di una distanza l fornita.
    ''' </summary>
    ''' <param name="l">Distanza positiva di trasferimento.</param>
    ''' <param name="dx">True se il trasferimento avviene a destra.</param>
    ''' <returns>Nuovo poligono trasportato oppure Nothing se non è possibile generarlo.</returns>
    Public Function Trasportato(ByVal l As Double, ByVal dx As Boolean) As G2dPoligono

        If NumVertici() < 3 Then
            Return Nothing
        End If

        ' The new polygon already holds NumVertici + 1 entries, and TrasportaPunti overwrites
        ' all of them, including the closing copy.
        Dim pt As New G2dPoligono(NumVertici())

        ' Anything but a full count of transported points is treated as failure.
        If G2d.TrasportaPunti(m_v, pt.m_v, NumVertici() + 1, l, dx) <> NumVertici() + 1 Then
            Return Nothing
        End If

        ' The orientation of the new polygon will be computed when first needed.
        pt.m_orm = True

        Return pt

    End Function

#End Region

#Region " Punto più vicino "

    ''' <summary>
    ''' Punto più vicino il cui indice coincide con quello di un vertice.
    ''' </summary>
    ''' <param name="p">Punto di riferimento per il calcolo della minima distanza.</param>
    ''' <param name="ind">Indice del vertice piu vicino.</param>
    ''' <param name="d2">Quadrato della distanza del punto più vicino dal 
    ''' punto p.</param>
    Public Sub VerticeVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double)
        m_v.PuntoVicino(p, ind, d2)
    End Sub

    ''' <summary>
    ''' Individua il lato del perimetro a minima distanza da un punto.
    ''' </summary>
    ''' <param name="p">Punto di riferimento per il calcolo della minima distanza.</param>
    ''' <param name="ind">Restituisce l'indice iniziale del lato più vicino.</param>
    ''' <param name="d2">Restituisce il quadrato della distanza del lato 
    ''' più vicino dal punto p.</param>
    Public Sub LatoVicino(ByVal p As G2dPunto, ByRef ind As Integer, ByRef d2 As Double) Implements IG2dLineaChiusa.LatoVicino
        Dim d20 As Double, i As Integer
        d2 = Double.MaxValue
        ind = -1
        For i = 0 To m_v.Numero - 2
            d20 = G2d.DistanzaPuntoSegmento2(p, m_v(i), m_v(i + 1))
            ' Strict comparison keeps the first edge among equally near ones. ind stays -1 if
            ' there are no edges.
            If d20 < d2 Then
                ind = i
                d2 = d20
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Individua il lato del perimetro a minima distanza da un punto e il
    ''' vertice più vicino tra quelli del lato.
    ''' </summary>
    ''' <param name="p">Punto di riferimento per il calcolo della minima distanza.</param>
    ''' <param name="indl">Restituisce l'indice iniziale del lato più vicino.</param>
    ''' <param name="indv">Restituisce l'indice del vertice più vicino a p
    ''' tra indl+1 e indl.</param>
    ''' <param name="d2">Restituisce il quadrato della distanza del lato 
    ''' più vicino dal punto p.</param>
    Public Sub LatoVicino(ByVal p As G2dPunto, ByRef indl As Integer, ByRef indv As Integer, ByRef d2 As Double)
        LatoVicino(p, indl, d2)
        indv = indl
        ' On equal distances the start vertex of the edge is kept.
        If indl >= 0 AndAlso G2d.DistanzaPuntoPunto2(p, m_v(indl)) > G2d.DistanzaPuntoPunto2(p, m_v(indl + 1)) Then
            indv = indl + 1
        End If
    End Sub

#End Region

#Region " Vertici notevoli "

    ''' <summary>
    ''' Estremo del poligono avente la minima coordinata x (senza considerare la y).
    ''' Se ce ne sono più di uno, viene considerato quello avente minima coordinata y (senza 
    ''' considerare la x).
    ''' </summary>
    Public Function VerticeInfDes() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoInfDes(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente minima coordinata y (senza considerare la x).
    ''' Se ce ne sono più di uno, viene considerato quello avente massima coordinata x (senza 
    ''' considerare la y).
    ''' </summary>
    Public Function VerticeInfSin() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoInfSin(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente minima coordinata x (senza considerare la y).
    ''' Se ce ne sono più di uno, viene considerato quello avente massima coordinata y (senza 
    ''' considerare la x).
    ''' </summary>
    Public Function VerticeSupDes() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoSupDes(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente massima coordinata y (senza considerare la x).
    ''' Se ce ne sono più di uno, viene considerato quello avente minima coordinata x (senza 
    ''' considerare la y).
    ''' </summary>
    Public Function VerticeSupSin() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoSupSin(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente minima coordinata x (senza considerare la y).
    ''' Se ce ne sono più di uno, viene considerato quello avente minima coordinata y (senza 
    ''' considerare la x).
    ''' </summary>
    Public Function VerticeDesInf() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoDesInf(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente minima coordinata y (senza considerare la x).
    ''' Se ce ne sono più di uno, viene considerato quello avente minima  coordinata x (senza 
    ''' considerare la y).
    ''' </summary>
    Public Function VerticeSinInf() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoSinInf(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente minima coordinata x (senza considerare la y).
    ''' Se ce ne sono più di uno, viene considerato quello avente massima coordinata y (senza 
    ''' considerare la x).
    ''' </summary>
    Public Function VerticeDesSup() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoDesSup(0, m_v.Numero - 1)
    End Function

    ''' <summary>
    ''' Estremo del poligono avente massima coordinata y (senza considerare la x).
    ''' Se ce ne sono più di uno, viene considerato quello avente minima coordinata x (senza 
    ''' considerare la y).
    ''' </summary>
    Public Function VerticeSinSup() As Integer
        If m_v.Numero < 3 Then
            Return -1
        End If
        Return m_v.PuntoSinSup(0, m_v.Numero - 1)
    End Function

#End Region

#Region " Altre funzioni relative a vertici e lati "

    ''' <summary>
    ''' Cambia il vertice iniziale del poligono, facendo in modo che
    ''' l'elemento avente indice ind sia l'indice 0, gli altri elementi
    ''' opportunamente traslati.
    ''' </summary>
    Public Sub CambiaIndiceIniziale(ByVal ind As Integer)
        If m_v.Numero < 3 Then
            Return
        End If
        m_v.TraslaIndici(0, m_v.Numero - 1, -ind)
        ' After the shift, the closing copy is set back to the new first vertex.
        m_v(m_v.Numero - 1) = m_v(0)
    End Sub

    ''' <summary>
    ''' Elimina ripetizioni consecutive dell'elenco dei vertici. Lascia
    ''' invariato il verso; non cambia il primo punto mentre può cambiare
    ''' il secondo per rimuovere successioni del tipo AAB. Lascia possibili uguaglianze
    ''' ottenute per traslazione.
    ''' </summary>
    ''' <remarks>Il criterio dell'uguaglianza è che sia G2dPunto.SonoUguali=True.</remarks>
    Public Sub EliminaVerticiConsecutiviUguali()
        If m_v.Numero < 3 Then
            Me.Svuota()
            Return
        End If
        m_v.EliminaConsecutiviUguali()
        ' Removals can shorten the ring. A single point left is doubled to restore the ring
        ' form; otherwise the last entry is reset to the first.
        If m_v.Numero <= 0 Then
            Return
        ElseIf m_v.Numero = 1 Then
            m_v.Aggiungi(m_v(0))
            m_orm = True
        Else
            m_v(m_v.Numero - 1) = m_v(0)
        End If
    End Sub

    ''' <summary>
    ''' Elimina ripetizioni consecutive dell'elenco dei vertici. Lascia
    ''' invariato il verso; non cambia il primo punto mentre può cambiare
    ''' il secondo per rimuovere successioni del tipo AAB. Lascia possibili uguaglianze
    ''' ottenute per traslazione.
    ''' </summary>
    ''' <param name="prec">Precisione che definisce uguali due punti. Non deve essere
    ''' negativo. Se prec<=0 l'uguaglianza è letterale.</param>
    ''' <remarks>Il criterio dell'uguaglianza è che sia G2dPunto.SonoUguali=True.</remarks>
    Public Sub EliminaVerticiConsecutiviUguali(ByVal prec As Double)
        If m_v.Numero < 3 Then
            Me.Svuota()
            Return
        End If
        m_v.EliminaConsecutiviUguali(prec)
        If m_v.Numero <= 0 Then
            Return
        ElseIf m_v.Numero = 1 Then
            m_v.Aggiungi(m_v(0))
            m_orm = True
        Else
            m_v(m_v.Numero - 1) = m_v(0)
        End If
    End Sub

    ''' <summary>
    ''' Elimina i vertici che appartengono a lati allineati.
    ''' </summary>
    Public Sub EliminaVerticiAllineati()
        ' With this tiny threshold, only triangles of practically zero area count as aligned.
        Me.EliminaVerticiAllineati(1.401298464324817E-45)
    End Sub

    ''' <summary>
    ''' Elimina i vertici che appartengono a lati allineati.
    ''' </summary>
    ''' <param name="prec">Precisione di allineamento dei punti. L'area
    ''' del triangolo costruito con un vertice, il precedente e il successivo
    ''' non deve superare tale valore perchè il vertice venga considerato
    ''' allineato e quindi eliminato.</param>
    Public Sub EliminaVerticiAllineati(ByVal prec As Double)

        Dim i As Integer, a As Double
        Dim m As Integer, p As Integer

        ' Fewer than three vertices cannot form a polygon, so the polygon is cleared.
        If m_v.Numero < 4 Then
            Svuota()
            Return
        End If

        i = 0
        Do While i < m_v.Numero - 1 AndAlso m_v.Numero >= 4

            ' The neighbours wrap around while skipping the closing copy. With Numero = 5
            ' (four vertices), i = 0 gives m = 3, p = 1, and i = 3 gives m = 2, p = 0.
            m = i - 1
            If m < 0 Then
                m = m_v.Numero - 1 + m
            End If
            p = i + 1
            If p > m_v.Numero - 2 Then
                p = p - (m_v.Numero - 1)
            End If

            a = Math.Abs(G2d.AreaTriangolo2(m_v(m), m_v(p), m_v(i)))

            ' After a removal, i is not advanced: the next vertex has moved into position i
            ' and must be tested.
            If a <= prec Then
                m_v.Elimina(i)
                ' Removing the first vertex promotes the next one, so the closing copy must
                ' follow it.
                If i = 0 Then
                    m_v(m_v.Numero - 1) = m_v(0)
                End If
            Else
                i = i + 1
            End If

        Loop

        If m_v.Numero < 4 Then
            Svuota()
        End If

    End Sub

#End Region

#Region " Rettangolo circoscritto di area minima "

    ''' <summary>
    ''' Rettangolo circoscritto di area minima.
    ''' </summary>
    Public Function RettangoloAreaMin() As G2dQuadrilatero

        Dim p As G2dPunto, p1 As G2dPunto, p2 As G2dPunto, p3 As G2dPunto

        ' The traversal direction is passed along, so the routine knows how the vertices turn.
        If Not G2d.RettangoloCircoscrittoAreaMin(m_v, NumVertici, Not Antiorario, p, p1, p2, p3, 0.00000001) Then
            Return Nothing
        End If

        Dim a(3) As G2dPunto
        Dim i As Integer

        a(0) = p
        a(1) = p1
        a(2) = p2
        a(3) = p3

        ' The corners are rotated so that the corner chosen by IndicePuntoInfSin comes first,
        ' with a tolerance of 1e-8.
        i = G2d.IndicePuntoInfSin(a, 0, 4, 0.00000001)
        Sda.VetTraslaElementi(a, 0, 4, -i)

        Return New G2dQuadrilatero(a(0), a(1), a(2), a(3))

    End Function

#End Region

#Region " Variabili private e metodi ausiliari "

    ''' <summary>
    ''' m_ori caches the orientation sign. m_orm is True when the vertices changed since it was
    ''' computed.
    ''' </summary>
    Private m_ori As Integer
    Private m_orm As Boolean

    ''' <summary>
    ''' Calcola l'orientamento del poligono.
    ''' </summary>
    Private Sub OriCalcola()
        ' The orientation is recomputed only when stale.
        If Not m_orm Then
            Return
        End If
        m_ori = G2d.OrientamentoPoli(m_v, NumVertici)
        m_orm = False
    End Sub

    ''' <summary>
    ''' Inverte il verso di percorrenza del poligono visto indipendentemente dal 
    ''' verso degli assi associato al poligono. Ne segue la modifica dell'ordine
    ''' dei vertici che, specularmente, ora scorrono in senso opposto rispetto al
    ''' precedente.
    ''' </summary>
    Private Sub OriInverti()
        G2d.InvertiPoli(m_v, NumVertici)
        ' Reversing the vertices flips the sign, so the cache is negated rather than
        ' recomputed. If it was stale, m_orm still forces a recomputation.
        m_ori = -m_ori
    End Sub

    ''' <summary>
    ''' Trasforma il poligono in una polilinea aprendolo in un punto generico di 
    ''' intersezione fornito. Il poligono non viene modificato. E' necessario
    ''' che l'indice iseg e il punto pint siano l'indice del segmento nel poligono ed
    ''' il punto di intersezione calcolato a partire da tale segmento.
    ''' </summary>
    Private Function ApriInPunto(ByVal iseg As Integer, ByVal pint As G2dPunto) As G2dPolilinea
        Dim pol As New G2dPolilinea
        ' When the cut falls on a vertex, the polyline starts and ends at that vertex.
        If pint.Equals(m_v(iseg)) Then
            AggiungiVerticiDaIndici(iseg, iseg, pol)
        ElseIf pint.Equals(m_v(iseg + 1)) Then
            AggiungiVerticiDaIndici(iseg + 1, iseg + 1, pol)
        Else
            ' Otherwise, the polyline runs from pint through iseg + 1 all the way round to
            ' iseg, and ends at pint again.
            pol.Aggiungi(pint)
            AggiungiVerticiDaIndici(iseg + 1, iseg, pol)
            pol.Aggiungi(pint)
        End If

        Return pol
    End Function

    ''' <summary>
    ''' Aggiunge ad una polilinea fornita i vertici del poligono dall'indice i0
    ''' all'indice i1, percorrendo il poligono in senso ciclico.
    ''' </summary>
    Private Sub AggiungiVerticiDaIndici(ByVal i0 As Integer, ByVal i1 As Integer, ByVal pol As G2dPolilinea)

        Dim i As Integer, k As Integer

        ' Indices are taken modulo NumVertici, so the closing index maps to 0.
        i = i0 Mod (m_v.Numero - 1)
        k = i1 Mod (m_v.Numero - 1)

        ' The loop body runs at least once, so i0 = i1 walks the whole ring. From Numero - 2
        ' it wraps to 0, skipping the closing copy. With four vertices, 3 to 3 adds 3, 0, 1,
        ' 2, then 3.
        Do
            pol.Aggiungi(m_v(i))
            If i = m_v.Numero - 2 Then
                i = 0
            Else
                i = i + 1
            End If
        Loop While i <> k

        pol.Aggiungi(m_v(k))

    End Sub

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>Duplica la curva corrente.</summary>
    Public Function Clone() As G2dPoligono
        Clone = DirectCast(Me.MemberwiseClone, G2dPoligono)
        ' MemberwiseClone would share m_v, so the vertex set is cloned separately. The cached
        ' orientation is copied as is.
        Clone.m_v = Me.m_v.Clone
    End Function
    ''' <summary>
    ''' Uguaglianza letterale.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        If Not (TypeOf (obj) Is G2dPoligono) Then
            Return False
        End If
        Dim p As G2dPoligono = DirectCast(obj, G2dPoligono)
        ' Equality depends only on the vertex sets. The cached orientation is ignored.
        If Not System.Object.Equals(m_v, p.m_v) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Uguaglianza letterale.
    ''' </summary>
    Public Shared Operator =(ByVal a As G2dPoligono, ByVal b As G2dPoligono) As Boolean
        If a Is Nothing Then
            Return b Is Nothing
        End If
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Disuguaglianza letterale.
    ''' </summary>
    Public Shared Operator <>(ByVal a As G2dPoligono, ByVal b As G2dPoligono) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region " IXmlConvertibile "

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' ConvertiDaXml expects exactly this element name and a first attribute "versione"
        ' equal to "1.0".
        wrt.WriteStartElement("G2dPoligono", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Scrittura di m_v:
        m_v.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement() ' G2dPoligono

    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2dPoligono" Then
            Throw New ErrXmlConvNomeElementoException("G2dPoligono", rdr.LocalName)
        End If
        ' The version must be the first attribute of the element. Any other version is
        ' rejected.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("G2dPoligono", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("G2dPoligono", rdr.Value)
        End If
        ' The reader is moved back from the attribute to the element so that its depth can be
        ' read.
        rdr.MoveToElement()

        Dim d As Integer = rdr.Depth

        rdr.Read()
        ' An element with no content leaves the polygon unchanged.
        If rdr.Depth <= d Then
            Return
        End If

        ' The vertices are about to be replaced, so the cached orientation is marked stale.
        m_orm = True

        ' Whitespace and comments are skipped up to the first child element. If the element
        ' closes first, the polygon is left unchanged.
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
                Return
            End If
        Loop

        ' Lettura di m_v:
        m_v.ConvertiDaXml(rdr, ns_uri)

        XmlConv.XmlEsciDaElemento(rdr, d)

    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G2dPoligono"
        End If
        Return ns_prefix & ":G2dPoligono"
    End Function

#End Region

End Class
