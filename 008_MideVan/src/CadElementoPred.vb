Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing

''' <summary>
''' Classe base astratta per la creazione di un qualsiasi elemento (autonomo) D'Omnia
''' </summary>
<Serializable()> _
Friend MustInherit Class CadElementoPred
    Inherits CadElemento

    'Variabili memebro
    Private m_col As System.Drawing.Color       'Elemento standard
    ''' <summary>
    ''' Attached information. InfoDato returns it as is, and InfoStringa returns its ToString.
    ''' </summary>
    Private m_oc As Object                      'Oggetto contenuto come informazione

    ''' <summary>
    ''' Crettore per creare elementi standar di colore nero
    ''' </summary>
    Friend Sub New(ByVal oc As Object)
        ' Elements built without a color are black.
        Me.New(oc, Color.Black)
    End Sub
    ''' <summary>
    ''' Crettore  standard
    ''' </summary>
    Friend Sub New(ByVal oc As Object, ByVal col As System.Drawing.Color)
        MyBase.New()

        'Inizializza
        Me.m_oc = oc
        Me.m_col = col
    End Sub
    Friend Sub New(ByVal e As CadElementoPred)
        MyBase.New(CType(e, CadElemento))

        'Copia
        m_oc = e.m_oc
        m_col = e.m_col
    End Sub

    ''' <summary>
    ''' Stile
    ''' </summary>
    Default Friend Overridable Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
        Get
            ' -1 means the element keeps no style of that kind. StileUsa with ind = -1 is
            ' therefore True for every kind an override doesn't store.
            Return -1
        End Get
        Set(ByVal value As Integer)
            'Attenzione: non controlla che sia uno stile corretto
        End Set
    End Property

    ''' <summary>
    ''' Informazione semplice associata all'elemento
    ''' </summary>
    Public Overrides ReadOnly Property InfoDato() As Object
        Get
            Return m_oc
        End Get
    End Property

    ''' <summary>
    ''' Informazione stringa associata all'elemento
    ''' </summary>
    Public Overrides ReadOnly Property InfoStringa() As String
        Get
            If m_oc Is Nothing Then Return String.Empty
            Return m_oc.ToString
        End Get
    End Property

    ''' <summary>
    ''' Colore dell'elemento
    ''' </summary>
    Public Overrides Property Colore() As System.Drawing.Color
        Get
            Return m_col
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' A color left out of an ICadBlocco.Aggiungi* call arrives as Color.Empty (the Optional
            ' default); such an element stays black, as one built without a color.
            If value.IsEmpty Then value = Color.Black
            m_col = value
        End Set
    End Property

    ''' <summary>
    ''' Allineamento dell'oggetto (dipendente del contesto)
    ''' </summary>
    Public Overrides Property Allineamento() As G2d.Allineamento
        Get
            ' Alignment is fixed at centre/centre. The setter below discards the value.
            Dim a As New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Centro)
            Return a
        End Get
        Set(ByVal value As G2d.Allineamento)
            'N.B. Non fa niente!
        End Set
    End Property

    ''' <summary>
    ''' Verifica se un particolare STILE viene utilizzato dall'elemento
    ''' </summary>
    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
        If Me.Stile(ts) = ind Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Sostituisce un particolare stile grafico (tipologia indice) con un altro (ts, ind_nuovo) nell'elemento
    ''' </summary>
    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)
        If Me.Stile(ts) = ind Then Me.Stile(ts) = ind_nuovo
    End Sub
    ''' <summary>
    ''' Assegna lo stile ts ind nell'elemento sostituendolo a quello preesistente
    ''' </summary>
    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
        Me.Stile(ts) = ind
    End Sub

    ''' <summary>
    ''' Punto di traslazione dell'elemento
    ''' </summary>
    Public Overrides ReadOnly Property PtTra() As G2dPunto
        Get
            ' Recomputed on every read as the centre of the local bounds, so it follows any
            ' Trasforma.
            Return Me.Limiti.PMed
        End Get
    End Property

    ''' <summary>
    ''' Punto di rotazione dell'elemento
    ''' </summary>
    Public Overrides ReadOnly Property PtRot() As G2dPunto
        Get
            Dim r As G2dRett

            r = Me.Limiti
            ' The rotation handle sits a quarter of the bounds width to the right of the
            ' centre. For example, with width 40 and centre (10,5) the handle is at (20,5). A
            ' zero-width element puts it on PtTra.
            Return r.PMed.Traslato(0.25 * r.Base, 0)
        End Get
    End Property

    ''' <summary>
    ''' Imposta il nuovo punto di traslazione restituendo vero se impostato
    ''' </summary>
    Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Dim ptra As G2dPunto
        Dim tr As G2dTrasf

        ' When the handle is inactive, returns False and leaves the element unchanged.
        If Me.PtTraAttivo Then

            'Verifica se il punto e' cambiato
            ptra = Me.PtTra
            If Not p.Equals(ptra) Then

                'Modifica 
                tr = New G2dTrasf(p.x - ptra.x, p.y - ptra.y)
                Me.Trasforma(tr)

            End If
            'Tutto ok
            Return True
        End If

        'Punto non valido
        Return False
    End Function

    ''' <summary>
    ''' Imposta il nuovo punto di rotazione restituendo vero se impostata
    ''' </summary>
    Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Dim ptra As G2dPunto
        Dim ptro As G2dPunto
        Dim a As Double
        Dim tr As G2dTrasf

        ' When the handle is inactive, returns False and leaves the element unchanged.
        If Me.PtRotAttivo Then
            'Calcola il punto di rotazione
            ptro = Me.PtRot
            ptra = Me.PtTra

            'Verifica se il punto e' cambiato
            If Not p.Equals(ptro) Then

                'Modifica 
                a = G2d.Angolo(ptro, p, ptra)
                tr = New G2dTrasf(a, ptra.x, ptra.y)
                Me.Trasforma(tr)

            End If
            'Tutto ok
            Return True
        End If
        'Punto non valido
        Return False
    End Function

#Region " Clone e Equals "

    ''' <summary>
    ''' Verifica l'uguaglianza tra elementi
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim oe As CadElementoPred

        'Verifica dell'oggetto base
        If Not MyBase.Equals(obj) Then Return False

        'Confronto veloce
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is CadElementoPred Then Return False
        oe = CType(obj, CadElementoPred)

        'Elemento
        If m_col.ToArgb <> oe.m_col.ToArgb Then Return False
        ' Object.Equals also accepts Nothing on either or both sides.
        If Not Object.Equals(m_oc, oe.m_oc) Then Return False

        'Esce
        Return True
    End Function

#End Region


End Class

''' <summary>
''' Classe per la creazione di un poligono D'Omnia
''' </summary>
<Serializable()> _
Friend NotInheritable Class CadElePoligono
    Inherits CadElementoPred

    'Varabili menbro
    Private m_pol As G2dPoligono        'Poligono
    ''' <summary>
    ''' Both style indices start at 0 in the main constructor.
    ''' </summary>
    Private m_str As Integer            'Indice dello stile tratteggio utilizzato per disegnare i lati
    Private m_sre As Integer            'Indice dello stile retino utilizzato per disegnare il riempimento

    ''' <summary>
    ''' Crea il poligono con una forma base ben definita e le informazioni su una stringa
    ''' </summary>
    Friend Sub New(ByVal pol As G2dPoligono, ByVal info As String)
        ' The info string is stored as the attached object. A Nothing string gives an empty
        ' InfoStringa.
        MyBase.New(CType(info, Object))
        m_pol = pol
        m_str = 0
        m_sre = 0
    End Sub

    ''' <summary>
    ''' Crea il poligono duplicandolo
    ''' </summary>
    Friend Sub New(ByVal e As CadElePoligono)
        MyBase.New(CType(e, CadElementoPred))

        'Duplica il poligono
        m_pol = e.m_pol.Clone
        m_str = e.m_str
        m_sre = e.m_sre
    End Sub

    ''' <summary>
    ''' Stile
    ''' </summary>
    Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
        Get
            ' Only the Tratteggio and Retino kinds are stored. Other kinds read -1, and writes
            ' to them are ignored.
            Select Case ts
                Case CadStile.TipologiaStile.Tratteggio
                    Return m_str
                Case CadStile.TipologiaStile.Retino
                    Return m_sre
                Case Else
                    Return -1
            End Select
        End Get
        Set(ByVal Value As Integer)
            Select Case ts
                Case CadStile.TipologiaStile.Tratteggio
                    m_str = Value
                Case CadStile.TipologiaStile.Retino
                    m_sre = Value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Restituisce il tipo di oggetto
    ''' </summary>
    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Poligono"
        End Get
    End Property

    ''' <summary>
    ''' True se l'elemento ha i limiti definiti
    ''' </summary>
    Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            ' A polygon element always reports defined bounds, whatever fog is.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Numero punti di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            ' There is one control point per vertex, in vertex order.
            Return m_pol.NumVertici
        End Get
    End Property

    ''' <summary>
    ''' Punti di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        Get
            Return m_pol(i)
        End Get
    End Property

    ''' <summary>
    ''' Numero punti medi
    ''' </summary>
    Public Overrides ReadOnly Property PmNum() As Integer
        Get
            ' One mid point per side, including the closing side. For example, 4 vertices give
            ' 4 mid points.
            Return m_pol.NumVertici
        End Get
    End Property

    ''' <summary>
    ''' Punti medi
    ''' </summary>
    Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
        Get
            If i = m_pol.NumVertici - 1 Then
                ' The last index pairs the last vertex with vertex 0, which closes the
                ' outline. For example, with 4 vertices PmVal(3) lies halfway between vertices
                ' 3 and 0.
                Return G2d.PuntoMedio(m_pol(i), m_pol(0), 0.5)
            Else
                Return G2d.PuntoMedio(m_pol(i), m_pol(i + 1), 0.5)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Verifica se il punto di traslazione e' attivo
    ''' </summary>
    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Verifica se il punto di rotazione e' attivo
    ''' </summary>
    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Imposta il nuovo punto di controllo i restituendo vero se impostata
    ''' </summary>
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        m_pol(i) = pc
        ' Always returns True.
        Return True
    End Function

    ''' <summary>
    ''' Determina i limiti dell'elemento senza contesto di disegno
    ''' </summary>
    Public Overrides Function Limiti() As G2dRett
        Return m_pol.Limiti
    End Function

    ''' <summary>
    ''' Determina i limiti di un elemento nel contesto di disegno
    ''' </summary>
    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        Dim r As G2dRett

        '------------------------------------------------------------
        'Restituisce il rettangolo che contiene il poligono
        '------------------------------------------------------------
        'Rettangolo limite nella seguente forma
        r = Cad.LimitiPoligono(dis, m_pol, tr_rf, ist.StileTratto(m_str), ist.StileRetino(m_sre))

        'Restituisce il rettangolo contenitore
        Return r
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca il segmento p0 p1 in un sistema di coordinate
    ''' specificato con la trasformazione tr_rf 
    ''' </summary>
    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Verifica intersezione
        Return pol.Interseca(p0, p1)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca il segmento p0 p1 negli estremi
    ''' specificato con la trasformazione tr_rf 
    ''' </summary>
    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Verifica intersezione
        Return pol.Interseca(p0, p1, ip)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca la linea lin
    ''' </summary>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Verifica intersezione
        Return pol.Interseca(lin)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca la linea lin salvando i punti di intersezione in ip
    ''' </summary>
    ''' <returns>
    ''' Numero di intersezioni trovate
    ''' </returns>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Verifica intersezione
        Return pol.Interseca(lin, ip)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca l'elemento ele
    ''' </summary>
    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Verifica intersezione
        Return ele.Interseca(CType(pol, IG2dLinea), dis, tr_rf, ist)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca l'elemento ele salvando i punti di intersezione in ip
    ''' </summary>
    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Verifica intersezione
        Return ele.Interseca(CType(pol, IG2dLinea), ip, dis, tr_rf, ist)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca la linea lin
    ''' </summary>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        'Verifica intersezione
        Return m_pol.Interseca(lin)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca la linea lin salvando i punti di intersezione in ip
    ''' </summary>
    ''' <returns>
    ''' Numero di intersezioni trovate
    ''' </returns>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
        'Verifica intersezione
        Return m_pol.Interseca(lin, ip)
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca l'elemento ele
    ''' </summary>
    Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
        'Verifica intersezione
        Return ele.Interseca(CType(m_pol, IG2dLinea))
    End Function

    ''' <summary>
    ''' Verifica se il poligono interseca l'elemento ele salvando i punti di intersezione in ip
    ''' </summary>
    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
        'Verifica intersezione
        Return ele.Interseca(CType(m_pol, IG2dLinea), ip)
    End Function

    ''' <summary>
    ''' Determina la distanza minima di un punto dal contorno geometrico del poligono
    ''' </summary>
    Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
        Dim pol As G2dPoligono

        'Trasforma in coordinate richieste
        pol = m_pol.Clone()
        pol.Trasforma(tr_rf)

        'Cerca la minima distanza
        Return pol.Distanza(p0)
    End Function

    ''' <summary>
    ''' Restituisce la proiezione ortogonale più vicina su di un punto
    ''' </summary>
    Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
        Dim pmin As G2dPunto
        Dim dm As Double
        Dim dc As Double
        Dim pc As G2dPunto
        Dim i As Integer

        'Controlla se il poligono e' vuoto
        If m_pol.NumVertici <= 0 Then Return G2dPunto.Zero

        'Valore di default
        pmin = tr_rf.Trasforma(m_pol(0))
        dm = G2d.DistanzaPuntoRetta2(pmin, pf, vf)
        For i = 1 To m_pol.NumVertici - 1
            pc = tr_rf.Trasforma(m_pol(i))
            dc = G2d.DistanzaPuntoRetta2(pc, pf, vf)
            If dc < dm Then
                dm = dc
                pmin = pc
            End If
        Next i
        'Esce
        Return pmin
    End Function

    ''' <summary>
    ''' Proietta all'interno della struttura il poligono corrente
    ''' </summary>
    Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        ' Works on m_pol in element coordinates, with no transform applied.
        Return m_pol.Proietta(p, ppr)
    End Function

    ''' <summary>
    ''' Trasforma il poligono con la trasfromazione tr
    ''' </summary>
    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
        ' Changes m_pol in place. PtTra and PtRot follow because they are derived from the
        ' bounds.
        m_pol.Trasforma(tr)
    End Sub

    ''' <summary>
    ''' Disegna effettivamente il poligono
    ''' </summary>
    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
        'Disegna il poligono controllando il contesto di disegno
        Cad.DisegnaPoligono(dis, m_pol, tr_rf, tr_fd, MyBase.Colore, ist.StileTratto(m_str), ist.StileRetino(m_sre), opzd)
    End Sub

    ''' <summary>
    ''' Esporta le geometrie in formato DXF
    ''' </summary>
    Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
        Dim tstr As Integer
        Dim tsre As Integer

        'Esporta le caratteristiche di base
        MyBase.Esporta(sc, opz, tr_rf, ist)

        'Disegna il poligono controllando il contesto di disegno
        If opz.EsportaRetini Then
            tstr = m_str
            tsre = m_sre
        Else
            tstr = m_str
            tsre = 1
        End If

        'Esporta
        Cad.EsportaPoligono(sc, m_pol, tr_rf, MyBase.Colore, ist.StileTratto(m_str), ist.StileRetino(tsre))

    End Sub

#Region " Clone e Equals "

    ''' <summary>
    ''' Crea un elemento Poligono Clone di se stesso
    ''' </summary>
    Public Overrides Function Clone() As CadElemento
        ' Goes through the copy constructor, so the result has its own polygon clone, the same
        ' style indices and the same state.
        Return New CadElePoligono(Me)
    End Function

    ''' <summary>
    ''' Verifica l'uguaglianza tra poligoni
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim opol As CadElePoligono

        'Verifica dell'oggetto base
        If Not MyBase.Equals(obj) Then Return False

        'Confronto veloce
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is CadElePoligono Then Return False
        opol = CType(obj, CadElePoligono)

        'Poligono
        If m_str <> opol.m_str Then Return False
        If m_sre <> opol.m_sre Then Return False
        ' Polygon equality is left to G2dPoligono. It is checked last, after the cheaper index
        ' comparisons.
        If Not Object.Equals(m_pol, opol.m_pol) Then Return False

        'Esce
        Return True
    End Function

#End Region

End Class
