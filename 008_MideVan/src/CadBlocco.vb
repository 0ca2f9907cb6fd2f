' Represents a composite drawing element: a container of child CAD elements held in one
' CadInsElementi, plus its own colour, alignment, behaviour options and nine default style
' indices. Geometry queries, intersections, distances, projections, transforms, drawing and DXF
' export are all forwarded to the container, so the block's bounds and hit-testing come from its
' children. The Aggiungi... helpers build a child of the matching kind, stamp it with a style
' index (by default the block's slot for that style type) and a colour, then append it. The
' BlcOpzioni flags can switch off control points, the translation point or the rotation point.
' Changing those flags affects the matching getters and setters from the next call on.
Imports System.Drawing

''' <summary>
'''  Rappresenta un elemento grafico 
''' </summary>
<Serializable()> _
Public NotInheritable Class CadBlocco
    Inherits CadElemento
    Implements ICadBlocco

    ''' <summary>
    ''' Default block: black, centred alignment and no option flags, with an empty child container
    ''' and every default style slot at its field initialiser value of 0.
    ''' </summary>
    Sub New()
        Me.New(Color.Black, G2d.Allineamento.Centrato, Cad.BlcOpzioni.Nessuno)
    End Sub


    ''' <summary>
    '''  Nuovo Blocco
    ''' </summary>
    ''' <param name="col">Colore</param>
    ''' <param name="all">Allineamento</param>
    ''' <param name="op">Opzioni di comportamento</param>
    Sub New(ByVal col As Color, _
                ByVal all As G2d.Allineamento, _
                ByVal op As Cad.BlcOpzioni)
        ' Only colour, alignment and options are taken from the arguments; the nine default style
        ' slots keep their field initialisers until set through StilePredefinito.
        m_col = col
        m_all = all
        m_opb = op
        ' Each new block gets its own child container, so Aggiungi... calls on one block never
        ' reach another block built the same way.
        m_el = New CadInsElementi()
    End Sub

    ''' <summary>
    '''  Nuovo Blocco (copia)
    ''' </summary>
    ''' <param name="e">Elemento</param>
    Sub New(ByVal e As CadBlocco)
        ' Base state is copied first; the block's own fields follow one by one, and every field
        ' declared below must be listed here or a copy silently falls back to its initialiser
        ' value.
        MyBase.New(e)
        m_str = e.m_str
        m_sre = e.m_sre
        m_ste = e.m_ste
        m_squ = e.m_squ
        m_sqc = e.m_sqc
        m_sve = e.m_sve
        m_ssg = e.m_ssg
        m_sim = e.m_sim
        m_sma = e.m_sma
        m_col = e.m_col
        m_all = e.m_all
        m_opb = e.m_opb
        ' The child container is copied with Clone() instead of sharing the reference, so adding
        ' children to the copy does not call Aggiungi on the original's container.
        m_el = e.m_el.Clone()
    End Sub

    ''' <summary>
    '''  Stile predefinito
    ''' </summary>
    ''' <value>Indice dello stile (-1=nessuno stile)</value>
    Default Public Property StilePredefinito(ByVal ts As CadStile.TipologiaStile) As Integer
        Get
            ' Maps a style type to its slot. Example: TipologiaStile.Quota reads m_squ. A type
            ' with no slot here falls through to Case Else and reaches the -1 return below.
            Select Case ts
                Case CadStile.TipologiaStile.Tratteggio
                    Return m_str
                Case CadStile.TipologiaStile.Retino
                    Return m_sre
                Case CadStile.TipologiaStile.Testo
                    Return m_ste
                Case CadStile.TipologiaStile.Quota
                    Return m_squ
                Case CadStile.TipologiaStile.QuotaConnessa
                    Return m_sqc
                Case CadStile.TipologiaStile.Vettore
                    Return m_sve
                Case CadStile.TipologiaStile.ScalaGraduata
                    Return m_ssg
                Case CadStile.TipologiaStile.Immagine
                    Return m_sim
                Case CadStile.TipologiaStile.Maglia
                    Return m_sma
                Case Else
            End Select
            ' Reached only for style types without a dedicated slot, so callers get -1, which the
            ' property documentation reads as "no style".
            Return -1
        End Get
        Set(ByVal istc As Integer)
            ' Same mapping as the getter. Assigning a style type that has no slot is ignored
            ' without an error, so a later read of that type still returns -1.
            Select Case ts
                Case CadStile.TipologiaStile.Tratteggio
                    m_str = istc
                Case CadStile.TipologiaStile.Retino
                    m_sre = istc
                Case CadStile.TipologiaStile.Testo
                    m_ste = istc
                Case CadStile.TipologiaStile.Quota
                    m_squ = istc
                Case CadStile.TipologiaStile.QuotaConnessa
                    m_sqc = istc
                Case CadStile.TipologiaStile.Vettore
                    m_sve = istc
                Case CadStile.TipologiaStile.ScalaGraduata
                    m_ssg = istc
                Case CadStile.TipologiaStile.Immagine
                    m_sim = istc
                Case CadStile.TipologiaStile.Maglia
                    m_sma = istc
                Case Else
            End Select
        End Set
    End Property

    ''' <summary>
    '''  Opzioni
    ''' </summary>
    Friend Property Opzioni() As Cad.BlcOpzioni
        Get
            ' Options are read live by every Pc/Pt member below, so changing them takes effect on
            ' the next call without rebuilding the block.
            Return m_opb
        End Get
        Set(ByVal op As Cad.BlcOpzioni)
            m_opb = op
        End Set
    End Property

#Region "IGdiElemento"

    ''' <summary>
    '''  Colore
    ''' </summary>
    Public Overloads Overrides Property Colore() As Color
        Get
            ' The block's own colour. Children keep the colour given when they were added, so
            ' changing it does not rewrite existing children.
            Return m_col
        End Get
        Set(ByVal col As Color)
            m_col = col
        End Set
    End Property

    ''' <summary>
    '''  Allineamento
    ''' </summary>
    Public Overloads Overrides Property Allineamento() As G2d.Allineamento
        Get
            Return m_all
        End Get
        Set(ByVal all As G2d.Allineamento)
            m_all = all
        End Set
    End Property

#End Region

#Region "ICadElemento"

    ''' <summary>
    '''  Nome dell'elemento
    ''' </summary>
    Public Overrides ReadOnly Property Nome() As String
        Get
            ' Fixed type name. It does not depend on the children the block holds.
            Return "Blocco"
        End Get
    End Property

    ''' <summary>
    '''  True se l'elemento possiede dei limiti
    ''' </summary>
    ''' <param name="fog">True se ammessi elementi fotogrammetrici</param>
    Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            ' Whether the block has bounds depends only on its children; fog says whether
            ' photogrammetric elements count.
            Return m_el.EleHaLimiti(fog)
        End Get
    End Property

#End Region

#Region "ICadPuntiControllo"

    ''' <summary>
    '''  Numero di punti di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            ' Punti non utilizzati
            If ((m_opb And Cad.BlcOpzioni.DisattivaPuntiControllo) = Cad.BlcOpzioni.DisattivaPuntiControllo) Then
                ' With DisattivaPuntiControllo set the count is 0, so a caller looping from 0 to
                ' PcNum-1 sees no control points at all.
                Return 0
            End If
            ' Otherwise the children's nodes act as the block's control points, so the count grows
            ' as children are added.
            Return m_el.EleNodiNum()
        End Get
    End Property

    ''' <summary>
    '''  Punto di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        Get
            ' Punti non utilizzati
            If ((m_opb And Cad.BlcOpzioni.DisattivaPuntiControllo) = Cad.BlcOpzioni.DisattivaPuntiControllo) Then
                ' With control points disabled any index yields G2dPunto.Zero rather than a child
                ' node, and nothing is range-checked here.
                Return G2dPunto.Zero
            End If
            Return m_el.EleNodoLeggi(i)
        End Get
    End Property

    ''' <summary>
    '''  Numero di punti medi
    ''' </summary>
    Public Overrides ReadOnly Property PmNum() As Integer
        Get
            ' Midpoints are not gated by any option flag, unlike control points, so they stay
            ' visible even when DisattivaPuntiControllo is set.
            Return m_el.ElePmNum()
        End Get
    End Property

    ''' <summary>
    '''  Punto medio
    ''' </summary>
    Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
        Get
            Return m_el.ElePmLeggi(i)
        End Get
    End Property

    ''' <summary>
    '''  Punto di traslazione
    ''' </summary>
    Public Overrides ReadOnly Property PtTra() As G2dPunto
        Get
            ' Punto non utilizzato
            If ((m_opb And Cad.BlcOpzioni.DisattivaPuntoTraslazione) = Cad.BlcOpzioni.DisattivaPuntoTraslazione) Then
                ' Disabled translation point reports G2dPunto.Zero; callers should test
                ' PtTraAttivo rather than compare against Zero.
                Return G2dPunto.Zero
            End If
            ' The translation point is derived from the current bounds each time, so it moves
            ' whenever the children change or are transformed.
            Return Limiti().PMed
        End Get
    End Property

    ''' <summary>
    '''  Punto di rotazione
    ''' </summary>
    Public Overrides ReadOnly Property PtRot() As G2dPunto
        Get
            ' Punto non utilizzato
            If ((m_opb And Cad.BlcOpzioni.DisattivaPuntoRotazione) = Cad.BlcOpzioni.DisattivaPuntoRotazione) Then
                Return G2dPunto.Zero
            End If
            ' The bounds from Limiti() are read once and reused, so the base width and PMed both
            ' come from the same result.
            Dim lim As G2dRett = Limiti()
            ' Rotation handle sits to the side of PMed, shifted by a quarter of the bounding base
            ' along x. Example: base 8 gives an x shift of 2 and y shift of 0.
            Return lim.PMed.Traslato(0.25 * lim.Base, 0)
        End Get
    End Property

    ''' <summary>
    '''  True se il punto di traslazione è attivo
    ''' </summary>
    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            ' Punto non utilizzato
            If ((m_opb And Cad.BlcOpzioni.DisattivaPuntoTraslazione) = Cad.BlcOpzioni.DisattivaPuntoTraslazione) Then
                ' Mirrors the PtTra guard so the two stay consistent: when the flag is set PtTra
                ' returns Zero and this returns False.
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    '''  True se il punto di rotazione è attivo
    ''' </summary>
    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            ' Punto non utilizzato
            If ((m_opb And Cad.BlcOpzioni.DisattivaPuntoRotazione) = Cad.BlcOpzioni.DisattivaPuntoRotazione) Then
                ' Mirrors the PtRot guard; PtRotImposta uses the same flag and refuses to move
                ' when this returns False.
                Return False
            End If
            Return True
        End Get
    End Property

#End Region

#Region "ICadStili"

    ''' <summary>
    '''  True se l'elemento usa lo stile specificato
    ''' </summary>
    ''' <param name="ts">Tipologia stile</param>
    ''' <param name="ind">Indice stile</param>
    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, _
                                       ByVal ind As Integer) As Boolean
        ' Style usage is answered entirely by the children. The block's own default slots are not
        ' consulted, so a block whose slots hold an index but whose children do not use it reports
        ' False.
        Return m_el.EleStileUtilizzato(ts, ind)
    End Function

    ''' <summary>
    '''  Sostituisci l'utilizzo di uno stile
    ''' </summary>
    ''' <param name="ts">Tipologia stile</param>
    ''' <param name="ind">Indice stile</param>
    ''' <param name="ind_nuovo">Nuovo indice</param>
    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, _
                                          ByVal ind As Integer, _
                                          ByVal ind_nuovo As Integer)
        ' Replacement runs over the children only. The block's default slots keep the old index,
        ' so later Aggiungi... calls may still stamp it.
        m_el.EleStileSostituisci(ts, ind, ind_nuovo)
    End Sub

    ''' <summary>
    '''  Assegna lo stile
    ''' </summary>
    ''' <param name="ts">Tipologia stile</param>
    ''' <param name="ind">Indice stile (-1=Rimuovi stile)</param>
    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, _
                                      ByVal ind As Integer)
        ' Assignment is pushed to the children. The default slots used by future Aggiungi... calls
        ' are left unchanged.
        m_el.EleStileAssegna(ts, ind)
    End Sub

    ''' <summary>
    '''  Imposta un punto di controllo
    ''' </summary>
    ''' <param name="i">Indice</param>
    ''' <param name="pc">Punto</param>
    ''' <returns>True se impostato</returns>
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        ' Punti non utilizzati
        If ((m_opb And Cad.BlcOpzioni.DisattivaPuntiControllo) = Cad.BlcOpzioni.DisattivaPuntiControllo) Then
            ' Refuses the edit when control points are disabled, matching PcNum = 0, and reports
            ' False so callers know nothing moved.
            Return False
        End If
        ' Node index i is forwarded as is; range handling is left to the container.
        m_el.EleNodoImposta(i, pc, pdef)
        Return True
    End Function

    ''' <summary>
    '''  Imposta il punto di traslazione
    ''' </summary>
    ''' <param name="p">Punto</param>
    ''' <param name="pdef">True se definitiva</param>
    ''' <returns>True se impostato</returns>
    Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        ' Punti non utilizzati
        If ((m_opb And Cad.BlcOpzioni.DisattivaPuntoTraslazione) = Cad.BlcOpzioni.DisattivaPuntoTraslazione) Then
            Return False
        End If
        ' The current translation point is read before any change, because moving the children
        ' also moves PtTra.
        Dim pa As G2dPunto = Me.PtTra
        If Not (p.Equals(pa)) Then
            ' The children are shifted by the difference between target and current point.
            ' Example: PtTra (3,4) and p (5,1) give a translation of (2,-3).
            Dim tr As New G2dTrasf(p.x - pa.x, p.y - pa.y)
            Me.Trasforma(tr)
        End If
        Return True
    End Function

    ''' <summary>
    '''  Imposta il punto di rotazione
    ''' </summary>
    ''' <param name="p">Punto</param>
    ''' <param name="pdef">True se definitiva</param>
    Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        'Punti non utilizzati
        If ((m_opb And Cad.BlcOpzioni.DisattivaPuntoRotazione) = Cad.BlcOpzioni.DisattivaPuntoRotazione) Then
            Return False
        End If
        ' Both handles are sampled before transforming, since Trasforma changes the bounds that
        ' PtRot and PtTra come from.
        Dim pr1 As G2dPunto = Me.PtRot
        Dim pt1 As G2dPunto = Me.PtTra
        If Not (p.Equals(pr1)) Then
            ' The angle comes from G2d.Angolo on the old rotation point, the requested point and
            ' the translation point, so the handle's drag is measured around PtTra.
            Dim ang As Double = G2d.Angolo(pr1, p, pt1)
            Dim tr As New G2dTrasf(ang, pt1.x, pt1.y)
            ' The transform is built from that angle and the translation point's coordinates and
            ' applied to all children; when p equals the old handle nothing is transformed, yet
            ' the call still returns True.
            Me.Trasforma(tr)
        End If
        Return True
    End Function

#End Region

#Region "ElLimitatore"


    ''' <summary>
    '''  Limiti dell'elemento (senza trasformazione e stili)
    ''' </summary>
    Public Overrides Function Limiti() As G2dRett
        ' Raw bounds are the children's union as computed by the container, without drawing
        ' transform or styles. PtTra and PtRot are derived from this result.
        Return m_el.EleLimiti()
    End Function

    ''' <summary>
    '''  Limiti dell'elemento, comprese le trasformazioni e gli stili
    ''' </summary>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        ' Styled bounds need the drawer and style set, because children such as text or images
        ' only know their size once rendered.
        Return m_el.EleLimiti(dis, tr, ist)
    End Function

#End Region

#Region "ElIntersecatore"

    ''' <summary>
    '''  True se l'elemento interseca il segmento
    ''' </summary>
    ''' <param name="p0">Punto iniziale</param>
    ''' <param name="p1">Punto finale</param>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Interseca(ByVal p0 As G2dPunto, _
                                        ByVal p1 As G2dPunto, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, _
                                        ByVal ist As CadInsStili) As Boolean
        ' Each Interseca overload below is a straight pass-through to the matching container
        ' method, so the block intersects a shape exactly when its children do.
        Return m_el.EleInterseca(p0, p1, dis, tr_rf, ist)
    End Function

    ''' <summary>
    '''  Intersezioni con il segmento
    ''' </summary>
    ''' <param name="p0">Punto iniziale</param>
    ''' <param name="p1">Punto finale</param>
    ''' <param name="ip">Punti di intersezione</param>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Interseca(ByVal p0 As G2dPunto, _
                                        ByVal p1 As G2dPunto, _
                                        ByVal ip As G2dInsPunti, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, _
                                        ByVal ist As CadInsStili) As Integer
        ' Overloads that take ip fill it with intersection points and return an Integer from the
        ' container, typically the number found.
        Return m_el.EleInterseca(p0, p1, ip, dis, tr_rf, ist)
    End Function

    ''' <summary>
    '''  True se l'elemento interseca la linea
    ''' </summary>
    ''' <param name="lin">Linea</param>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, _
                                        ByVal ist As CadInsStili) As Boolean
        ' Same as above for a generic line, still honouring the drawing transform and styles.
        Return m_el.EleInterseca(lin, dis, tr_rf, ist)
    End Function

    ''' <summary>
    '''  Intersezioni con la linea
    ''' </summary>
    ''' <param name="lin">Linea</param>
    ''' <param name="ip">Punti di intersezione</param>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, _
                                        ByVal ip As G2dInsPunti, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, _
                                        ByVal ist As CadInsStili) As Integer
        ' Point-collecting version for lines; ip is filled by the container.
        Return m_el.EleInterseca(lin, ip, dis, tr_rf, ist)
    End Function

    ''' <summary>
    '''  True se l'elemento interseca l'elemento
    ''' </summary>
    ''' <param name="ele">Elemento</param>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, _
                                        ByVal ist As CadInsStili) As Boolean
        ' Tests against another element, with transform and styles.
        Return m_el.EleInterseca(ele, dis, tr_rf, ist)
    End Function

    ''' <summary>
    '''  Intersezioni con l'elemento
    ''' </summary>
    ''' <param name="ele">Elemento</param>
    ''' <param name="ip">Punti di intersezione</param>
    ''' <param name="dis">Disegnatore per il calcolo dimensioni rappresentazioni immagine</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                        ByVal ip As G2dInsPunti, _
                                        ByVal dis As WGdiDisegnatore, _
                                        ByVal tr_rf As G2dTrasf, _
                                        ByVal ist As CadInsStili) As Integer
        ' Point-collecting version against another element.
        Return m_el.EleInterseca(ele, ip, dis, tr_rf, ist)
    End Function

    ''' <summary>
    '''  True se l'elemento interseca la linea
    ''' </summary>
    ''' <param name="lin">Linea</param>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        ' Overloads without drawer, transform or styles work on raw geometry only, so styled
        ' extents such as text boxes are not considered.
        Return m_el.EleInterseca(lin)
    End Function

    ''' <summary>
    '''  Intersezioni puntuali con la linea
    ''' </summary>
    ''' <param name="lin">Linea</param>
    ''' <param name="ip">Punti di intersezione</param>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, _
                                        ByVal ip As G2dInsPunti) As Integer
        ' Raw-geometry intersection points with a line.
        Return m_el.EleInterseca(lin, ip)
    End Function

    ''' <summary>
    '''  True se l'elemento interseca l'elemento
    ''' </summary>
    ''' <param name="ele">Elemento</param>
    Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
        ' Raw-geometry test against another element.
        Return m_el.EleInterseca(ele)
    End Function

    ''' <summary>
    '''  Intersezioni puntuali con l'elemento
    ''' </summary>
    ''' <param name="ele">Elemento</param>
    ''' <param name="ip">Punti di intersezione</param>
    Public Overrides Function Interseca(ByVal ele As CadElemento, _
                                        ByVal ip As G2dInsPunti) As Integer
        ' Raw-geometry intersection points against another element.
        Return m_el.EleInterseca(ele, ip)
    End Function

#End Region

#Region "ElDistanziometro"

    ''' <summary>
    '''  Ritorna la distanza tra il punto specificato e l'elemento
    ''' </summary>
    ''' <param name="p0">Punto</param>
    ''' <param name="dis">Disegnatore per calcolo dimensioni immagini</param>
    ''' <param name="tr_rf">Trasformazione</param>
    Public Overrides Function Distanza(ByVal p0 As G2dPunto, _
                                       ByVal dis As WGdiDisegnatore, _
                                       ByVal tr_rf As G2dTrasf, _
                                       ByVal ist As CadInsStili) As Double
        ' The distance is whatever the container computes over its children. The block's colour
        ' and options play no part in it.
        Return m_el.EleDistanza(p0, dis, tr_rf, ist)
    End Function

#End Region

#Region "ElPuntoSuElemento"

    ''' <summary>
    '''  Punto sull'elemento più vicino a quello di riferimento
    ''' </summary>
    ''' <param name="pf">Punto di riferimento</param>
    ''' <param name="vf">Vettore finestra visiva</param>
    Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, _
                                           ByVal vf As G2dVettore, _
                                           ByVal dis As WGdiDisegnatore, _
                                           ByVal tr_rf As G2dTrasf, _
                                           ByVal ist As CadInsStili) As G2dPunto
        ' Nearest point on the block is the nearest point found among the children; vf describes
        ' the visible window for the container's search.
        Return m_el.ElePuntoVicino(pf, vf, dis, tr_rf, ist)
    End Function


#End Region

#Region "ElProiettore"

    ''' <summary>
    '''  Punto proiettato
    ''' </summary>
    ''' <param name="p">Punto</param>
    ''' <param name="ppr">Punto proiettato sull'elemento</param>
    ''' <returns>True se calcolato</returns>
    Public Overrides Function Proietta(ByVal p As G2dPunto, _
                                       ByRef ppr As G2dPunto) As Boolean
        ' ppr receives the projection and the Boolean says whether one was computed; both come
        ' unchanged from the container.
        Return m_el.EleProietta(p, ppr)
    End Function

#End Region

#Region "ElTrasformatore"

    ''' <summary>
    '''  Trasforma l'elemento
    ''' </summary>
    ''' <param name="tr">Trasformazione</param>
    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
        ' Transforming a block moves every child; the block keeps no transform of its own, which
        ' is why PtTraImposta and PtRotImposta finish here.
        m_el.EleTrasforma(tr)
    End Sub

#End Region

#Region "ElDisegnatore"

    ''' <summary>
    '''  Disegnatore
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="tr_fd">Trasformazione applicata al disegno (foglio-->pixel) (non utilizzata)</param>
    ''' <param name="ist">Stili da impiegare</param>
    ''' <param name="opzd">Opzioni di disegno</param>
    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, _
                                           ByVal tr_rf As G2dTrasf, _
                                           ByVal tr_fd As G2dTrasf, _
                                           ByVal ist As CadInsStili, _
                                           ByVal opzd As Cad.OpzDisegno)
        ' All drawing is done by the children. The block's own colour is not passed on, so each
        ' child draws with the colour it was given when added.
        m_el.EleDisegna(dis, tr_rf, tr_fd, ist, opzd)
    End Sub

#End Region

#Region "ElEsportatore"

    ''' <summary>
    '''  Esportazione
    ''' </summary>
    ''' <param name="sc">Codice di scrittura</param>
    ''' <param name="opz">Opzioni di esportazione</param>
    ''' <param name="tr_rf">Trasformazione applicata al disegno (modello-->foglio)</param>
    ''' <param name="ist">Stili da impiegare</param>
    Public Overrides Sub Esporta(ByVal sc As MideVan.ICadDxfDisegno, _
                                 ByVal opz As MideVan.Cad.OpzEsportaDxf, _
                                 ByVal tr_rf As G2dTrasf, _
                                 ByVal ist As MideVan.CadInsStili)
        ' Base export runs first, then the children are written after it.
        MyBase.Esporta(sc, opz, tr_rf, ist)
        ' Children are exported with the same options, transform and style set the block received.
        m_el.EleEsporta(sc, opz, tr_rf, ist)
    End Sub

#End Region

    ''' <summary>
    '''  Stile intero
    ''' </summary>
    Private m_str As Integer = 0
    ''' <summary>
    ''' These nine slots hold the default style index per style type, read and written through
    ''' StilePredefinito, copied by the copy constructor and compared in Equals. Each starts at 0.
    ''' </summary>
    Private m_sre As Integer = 0
    Private m_ste As Integer = 0
    Private m_squ As Integer = 0
    Private m_sqc As Integer = 0
    Private m_sve As Integer = 0
    Private m_ssg As Integer = 0
    Private m_sim As Integer = 0
    Private m_sma As Integer = 0
    ''' <summary>
    '''  Opzioni
    ''' </summary>
    Private m_opb As Cad.BlcOpzioni
    ''' <summary>
    '''  Allineamento
    ''' </summary>
    Private m_all As G2d.Allineamento
    ''' <summary>
    '''  Colore
    ''' </summary>
    Private m_col As Color
    ''' <summary>
    '''  Contenuto
    ''' </summary>
    Private m_el As CadInsElementi

    ''' <summary>
    ''' Private members that carry Implements are reachable only through an ICadBlocco reference,
    ''' not through a CadBlocco variable. This short form fills in the block's hatch default m_str.
    ''' </summary>
    Private Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiArco
        AggiungiArco(p0, p1, p2, info, col, m_str)
    End Sub

    ''' <summary>
    ''' Every full Aggiungi... overload follows one pattern: build the child, set its style slot,
    ''' set its colour, append to m_el. An omitted colour in the short forms arrives as the default
    ''' Color structure and is assigned as is.
    ''' </summary>
    Private Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiArco
        Dim ele As New CadEleArco(p0, p1, p2, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = isttr
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' A circle gets two defaults, hatch and fill pattern, because it is a closed shape.
    ''' </summary>
    Private Sub AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiCerchio
        AggiungiCerchio(c, d, info, col, m_str, m_sre)
    End Sub

    ''' <summary>
    ''' Both style slots are set before the circle is appended, so it is stored already styled.
    ''' </summary>
    Private Sub AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double, ByVal info As String, ByVal col As Color, ByVal isttr As Integer, ByVal istre As Integer) Implements ICadBlocco.AggiungiCerchio
        Dim ele As New CadEleCerchio(c, d, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = isttr
        ele.Stile(CadStile.TipologiaStile.Retino) = istre
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Polygons, like circles, take both the hatch and fill-pattern defaults.
    ''' </summary>
    Private Sub AggiungiPoligono(ByVal pol As G2dPoligono, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiPoligono
        AggiungiPoligono(pol, info, col, m_str, m_sre)
    End Sub

    ''' <summary>
    ''' The polygon element is built from pol and appended after its two style slots and colour are
    ''' set.
    ''' </summary>
    Private Sub AggiungiPoligono(ByVal pol As G2dPoligono, ByVal info As String, ByVal col As Color, ByVal isttr As Integer, ByVal istre As Integer) Implements ICadBlocco.AggiungiPoligono
        Dim ele As New CadElePoligono(pol, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = isttr
        ele.Stile(CadStile.TipologiaStile.Retino) = istre
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Open polylines take only the hatch default.
    ''' </summary>
    Private Sub AggiungiPolilinea(ByVal pol As G2dPolilinea, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiPolilinea
        AggiungiPolilinea(pol, info, col, m_str)
    End Sub

    ''' <summary>
    ''' Only the hatch slot is set on a polyline; its other slots stay as the element's own
    ''' constructor leaves them.
    ''' </summary>
    Private Sub AggiungiPolilinea(ByVal pol As G2dPolilinea, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiPolilinea
        Dim ele As New CadElePolilinea(pol, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = isttr
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' A segment takes only the hatch default.
    ''' </summary>
    Private Sub AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiSegmento
        AggiungiSegmento(p0, p1, info, col, m_str)
    End Sub

    ''' <summary>
    ''' The segment is built from its two end points and appended with hatch style and colour.
    ''' </summary>
    Private Sub AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiSegmento
        Dim ele As New CadEleSegmento(p0, p1, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = isttr
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Unlike most short forms, this one has no optional parameters, so info and colour must always
    ''' be supplied.
    ''' </summary>
    Private Sub AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiRetta
        AggiungiRetta(pr, vr, info, col, m_str)
    End Sub

    ''' <summary>
    ''' The line element is built from a point and a direction vector, then styled and appended.
    ''' </summary>
    Private Sub AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiRetta
        Dim ele As New CadEleRetta(pr, vr, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = isttr
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Text takes the text default m_ste, not the hatch one.
    ''' </summary>
    Private Sub AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiTesto
        AggiungiTesto(p0, s, ang, all, info, col, m_ste)
    End Sub

    ''' <summary>
    ''' The text element gets its own alignment argument, separate from the block's m_all.
    ''' </summary>
    Private Sub AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istte As Integer) Implements ICadBlocco.AggiungiTesto
        Dim ele As New CadEleTesto(p0, s, ang, all, info)
        ele.Stile(CadStile.TipologiaStile.Testo) = istte
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' A text box shares the text default m_ste with plain text, so changing that slot affects both
    ''' kinds of later child.
    ''' </summary>
    Private Sub AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, ByVal info As String, ByVal col As System.Drawing.Color) Implements ICadBlocco.AggiungiCasellaTesto
        AggiungiCasellaTesto(p0, bas, alt, txt, ang, all, ada, marg, info, col, m_ste)
    End Sub

    ''' <summary>
    ''' The box size, fit mode and margins are passed straight to the text box constructor; only the
    ''' Testo slot and colour are set here.
    ''' </summary>
    Private Sub AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, ByVal info As String, ByVal col As System.Drawing.Color, ByVal istte As Integer) Implements ICadBlocco.AggiungiCasellaTesto
        Dim ele As New CadEleCasellaTesto(p0, bas, alt, txt, ang, all, ada, marg, info)
        ele.Stile(CadStile.TipologiaStile.Testo) = istte
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Dimensions take the dimension default m_squ.
    ''' </summary>
    Private Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiQuota
        AggiungiQuota(p0, p1, pt, taq, all, info, col, m_squ)
    End Sub

    ''' <summary>
    ''' Dimension without explicit text; the element is built from its measured points, type and
    ''' alignment.
    ''' </summary>
    Private Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuota
        Dim ele As New CadEleQuota(p0, p1, pt, taq, all, info)
        ele.Stile(CadStile.TipologiaStile.Quota) = istqu
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Variant with explicit text tes, still defaulting to m_squ.
    ''' </summary>
    Private Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiQuota
        AggiungiQuota(p0, p1, pt, taq, tes, all, info, col, m_squ)
    End Sub

    ''' <summary>
    ''' Same as the text-less variant, but the element is built with tes.
    ''' </summary>
    Private Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuota
        Dim ele As New CadEleQuota(p0, p1, pt, taq, tes, all, info)
        ele.Stile(CadStile.TipologiaStile.Quota) = istqu
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub


    ''' <summary>
    ''' Connected dimensions take their default from the connected-dimension index. That value
    ''' is then stored in the child's QuotaConnessa slot.
    ''' </summary>
    Private Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiQuotaConnessa
        AggiungiQuotaConnessa(pt, pl, pq, all, ang, info, col, m_sqc)
    End Sub

    ''' <summary>
    ''' Full form of the connected dimension; the given index goes into the QuotaConnessa slot, not
    ''' the Quota one.
    ''' </summary>
    Private Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuotaConnessa
        Dim ele As New CadEleQuotaConnessa(pt, pl, pq, all, ang, info)
        ele.Stile(CadStile.TipologiaStile.QuotaConnessa) = istqu
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Text-bearing variant, again defaulting to m_sqc.
    ''' </summary>
    Private Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiQuotaConnessa
        AggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, info, col, m_sqc)
    End Sub

    ''' <summary>
    ''' Builds the connected dimension with its text tes, then styles, colours and appends it.
    ''' </summary>
    Private Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuotaConnessa
        Dim ele As New CadEleQuotaConnessa(pt, pl, pq, tes, all, ang, info)
        ele.Stile(CadStile.TipologiaStile.QuotaConnessa) = istqu
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Vectors take the vector default m_sve.
    ''' </summary>
    Private Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiVettore
        AggiungiVettore(p, v, daco, all, info, col, m_sve)
    End Sub

    ''' <summary>
    ''' daco and the alignment are passed to the vector element unchanged.
    ''' </summary>
    Private Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istve As Integer) Implements ICadBlocco.AggiungiVettore
        Dim ele As New CadEleVettore(p, v, daco, all, info)
        ele.Stile(CadStile.TipologiaStile.Vettore) = istve
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Vector with a text label, still using the vector default.
    ''' </summary>
    Private Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal tes As String, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiVettore
        AggiungiVettore(p, v, daco, tes, all, info, col, m_sve)
    End Sub

    ''' <summary>
    ''' Labelled vector: built with tes, styled in the Vettore slot and appended.
    ''' </summary>
    Private Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istve As Integer) Implements ICadBlocco.AggiungiVettore
        Dim ele As New CadEleVettore(p, v, daco, tes, all, info)
        ele.Stile(CadStile.TipologiaStile.Vettore) = istve
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Graduated scales take the m_ssg default; like AggiungiRetta this short form has no optional
    ''' parameters.
    ''' </summary>
    Private Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiScalaGraduata
        AggiungiScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, info, col, m_ssg)
    End Sub

    ''' <summary>
    ''' Scale type, step and value range are forwarded to the scale element; only the ScalaGraduata
    ''' slot and colour are set here.
    ''' </summary>
    Private Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, ByVal info As String, ByVal col As Color, ByVal istsg As Integer) Implements ICadBlocco.AggiungiScalaGraduata
        Dim ele As New CadEleScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, info)
        ele.Stile(CadStile.TipologiaStile.ScalaGraduata) = istsg
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Triangular gradients default to the image slot m_sim.
    ''' </summary>
    Private Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiGradienteTri
        AggiungiGradienteTri(pg, cg, info, col, m_sim)
    End Sub

    ''' <summary>
    ''' The full overload builds the gradient from points and colours, applies the given style index
    ''' and colour, and appends it.
    ''' </summary>
    Private Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color, ByVal istim As Integer) Implements ICadBlocco.AggiungiGradienteTri
        Dim ele As New CadEleGradienteTri(pg, cg, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = istim
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Quadrilateral gradients also default to m_sim.
    ''' </summary>
    Private Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiGradienteQuad
        AggiungiGradienteQuad(pg, cg, info, col, m_sim)
    End Sub

    ''' <summary>
    ''' Same steps as the triangular gradient, with the four-corner element.
    ''' </summary>
    Private Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color, ByVal istim As Integer) Implements ICadBlocco.AggiungiGradienteQuad
        Dim ele As New CadEleGradienteQuad(pg, cg, info)
        ele.Stile(CadStile.TipologiaStile.Tratteggio) = istim
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Triangle meshes default to the mesh slot m_sma.
    ''' </summary>
    Private Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As System.Int32, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiMagliaTri
        AggiungiMagliaTri(p, i, ct, cv, info, col, m_sma)
    End Sub

    ''' <summary>
    ''' Points, index list, colours and values are handed to the mesh element; the given index goes
    ''' into its Maglia slot.
    ''' </summary>
    Private Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As System.Int32, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiMagliaTri
        Dim ele As New CadEleMagliaTri(p, i, ct, cv, info)
        ele.Stile(CadStile.TipologiaStile.Maglia) = isttr
        ele.Colore = col
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Nests another block as a child. The block passed in is handed to the container itself, with
    ''' no clone made here, and no style or colour is stamped on it.
    ''' </summary>
    Public Sub AggiungiBlocco(ByVal blc As CadBlocco)
        m_el.Aggiungi(blc)
    End Sub

    ''' <summary>
    ''' Generic entry point: the element is appended without any default style or colour being
    ''' applied.
    ''' </summary>
    Public Sub AggiungiElemento(ByVal ele As MideVan.CadElemento) Implements ICadBlocco.AggiungiElemento
        m_el.Aggiungi(ele)
    End Sub

    ''' <summary>
    ''' Cloning goes through the copy constructor, so the copy gets its own cloned child container.
    ''' </summary>
    Public Overrides Function Clone() As CadElemento
        Return New CadBlocco(Me)
    End Function


    ''' <summary>
    ''' Equals.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison runs first, so base-level differences reject before any block field
        ' is read.
        If MyBase.Equals(obj) = False Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        ' Only another CadBlocco can be equal; any other element type returns False here.
        If (TypeOf (obj) Is CadBlocco) = False Then
            Return False
        End If
        ' Each default style slot is compared in turn; the first difference returns False.
        Dim ele As CadBlocco = CType(obj, CadBlocco)
        If m_str <> ele.m_str Then
            Return False
        End If
        If m_sre <> ele.m_sre Then
            Return False
        End If
        If m_ste <> ele.m_ste Then
            Return False
        End If
        If m_squ <> ele.m_squ Then
            Return False
        End If
        If m_sqc <> ele.m_sqc Then
            Return False
        End If
        If m_sve <> ele.m_sve Then
            Return False
        End If
        If m_ssg <> ele.m_ssg Then
            Return False
        End If
        If m_sim <> ele.m_sim Then
            Return False
        End If
        If m_sma <> ele.m_sma Then
            Return False
        End If
        ' Colours are compared by ARGB value, so a named colour and an unnamed one with the same
        ' components count as equal.
        If m_col.ToArgb() <> ele.m_col.ToArgb() Then
            Return False
        End If
        ' Alignment and options must match exactly, including every option flag bit.
        If m_all <> ele.m_all Then
            Return False
        End If
        If m_opb <> ele.m_opb Then
            Return False
        End If
        ' Object.Equals handles null containers on either side before calling the container's own
        ' Equals, so the children decide the final result.
        If Object.Equals(m_el, ele.m_el) = False Then
            Return False
        End If
        ' Reached only when base state, all nine slots, colour, alignment, options and children
        ' all match.
        Return True
    End Function


End Class
