Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing

''' <summary>
''' Classe di gestione dei singoli oggetti da inserire in un foglio
''' </summary>
<Serializable()> _
Public MustInherit Class CadElementoBloc
    Inherits CadElemento

    'Varabili membro
    Private m_blc As CadBlocco              'Blocco
    ''' <summary>
    ''' When m_bv is False, m_blc is stale and must be rebuilt through BlcDisegna before use.
    ''' Every member that reads or edits the block calls BlcRigenera first.
    ''' </summary>
    Private m_bv As Boolean                 'True se blocco valido

    ''' <summary>
    ''' Disegna il blocco
    ''' </summary>
    Protected MustOverride Sub BlcDisegna(ByVal dis As ICadBlocco)

    ''' <summary>
    ''' Colore dell'elemento
    ''' </summary>
    Public Overrides Property Colore() As System.Drawing.Color
        Get
            ' Colore and Allineamento read and write the block directly, without regenerating
            ' it first.
            Return m_blc.Colore
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_blc.Colore = value
        End Set
    End Property

    ''' <summary>
    ''' Allineamento dell'oggetto (dipendente del contesto)
    ''' </summary>
    Public Overrides Property Allineamento() As G2d.Allineamento
        Get
            Return m_blc.Allineamento
        End Get
        Set(ByVal value As G2d.Allineamento)
            m_blc.Allineamento = value
        End Set
    End Property

    ''' <summary>
    ''' Restituisce il tipo di oggetto
    ''' </summary>
    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Elemento Blocco"
        End Get
    End Property

    ''' <summary>
    ''' True se l'elemento ha i limiti definiti
    ''' </summary>
    Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            ' Lazy regeneration: the first access after BlcInvalida, or after construction,
            ' rebuilds the block, and later accesses reuse it.
            BlcRigenera()
            Return m_blc.HaLimiti(fog)
        End Get
    End Property

    ''' <summary>
    ''' Numero punti di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcNum() As Integer
        Get
            BlcRigenera()
            Return m_blc.PcNum
        End Get
    End Property

    ''' <summary>
    ''' Punti di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
        Get
            BlcRigenera()
            Return m_blc.PcVal(i)
        End Get
    End Property

    ''' <summary>
    ''' Punto di Trasllazione dell'elemento
    ''' </summary>
    Public Overrides ReadOnly Property PtTra() As G2dPunto
        Get
            BlcRigenera()
            Return m_blc.PtTra
        End Get
    End Property

    ''' <summary>
    ''' Punto di rotazione dell'elemento
    ''' </summary>
    Public Overrides ReadOnly Property PtRot() As G2dPunto
        Get
            BlcRigenera()
            Return m_blc.PtRot
        End Get
    End Property

    ''' <summary>
    ''' Verifica se il punto di rototraslazione e' attivo
    ''' </summary>
    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            BlcRigenera()
            Return m_blc.PtTraAttivo
        End Get
    End Property

    ''' <summary>
    ''' Verifica se il punto di rotazione e' attivo
    ''' </summary>
    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            BlcRigenera()
            Return m_blc.PtRotAttivo
        End Get
    End Property

    ''' <summary>
    ''' Verifica se un particolare STILE viene utilizzato all'interno del blocco
    ''' </summary>
    ''' <param name="ts">
    ''' Tipologia dello stile
    ''' </param>
    ''' <param name="ind">
    ''' Indice dello stile
    ''' </param>
    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
        BlcRigenera()
        Return m_blc.StileUsa(ts, ind)
    End Function
    ''' <summary>
    ''' Sostituisce un particolare stile grafico (tipologia indice) con un altro (ts, ind_nuovo) nel blocco
    ''' </summary>
    ''' <param name="ts">
    ''' Tipologia dello stile
    ''' </param>
    ''' <param name="ind">
    ''' Indice dello stile da sostituire
    ''' </param>
    ''' <param name="ind_nuovo">
    ''' Indice dello stile da sistituire a ind
    ''' </param>
    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)
        BlcRigenera()
        ' The replacement is applied to the generated block, and m_bv stays True. It therefore
        ' holds only until the next BlcInvalida, which redraws the block through BlcDisegna.
        m_blc.StileSostituisci(ts, ind, ind_nuovo)
    End Sub
    ''' <summary>
    ''' Assegna lo stile ts ind nel blocco sostituendolo a quello preesistente
    ''' </summary>
    ''' <param name="ts">
    ''' Tipologia dello stile da assegnare
    ''' </param>
    ''' <param name="ind">
    ''' Indice dello stile da assegnare
    ''' </param>
    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
        BlcRigenera()
        m_blc.StileAssegna(ts, ind)
    End Sub

    ''' <summary>
    ''' Imposta il nuovo punto di controllo i restituendo vero se impostata
    ''' </summary>
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        BlcRigenera()
        Return m_blc.PcImposta(i, pc, pdef)
    End Function

    ''' <summary>
    ''' Imposta il nuovo punto di traslazione restituendo vero se impostato
    ''' </summary>
    Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        BlcRigenera()
        Return m_blc.PtTraImposta(p, pdef)
    End Function

    ''' <summary>
    ''' Imposta il nuovo punto di rotazione restituendo vero se impostata
    ''' </summary>
    Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        BlcRigenera()
        Return m_blc.PtRotImposta(p, pdef)
    End Function

    ''' <summary>
    ''' Determina i limiti dell'elemento senza contesto di disegno
    ''' </summary>
    Public Overrides Function Limiti() As G2dRett
        'Ritorna il rettangolo Contenitore minimo "locale"
        BlcRigenera()
        Return m_blc.Limiti
    End Function

    ''' <summary>
    ''' Determina i limiti di un elemento nel contesto di disegno
    ''' </summary>
    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
        BlcRigenera()
        Return m_blc.Limiti(dis, tr, ist)
    End Function

    ''' <summary>
    ''' Verifica se il blocco interseca il segmento p0 p1 in un sistema di coordinate
    ''' specificato con la trasformazione tr 
    ''' </summary>
    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        BlcRigenera()
        Return m_blc.Interseca(p0, p1, dis, tr, ist)
    End Function

    ''' <summary>
    ''' Verifica se il blocco interseca il segmento p0 p1 negli estremi
    ''' specificato con la trasformazione tr 
    ''' </summary>
    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Integer
        BlcRigenera()
        Return m_blc.Interseca(p0, p1, ip, dis, tr, ist)
    End Function

    ''' <summary>
    ''' Verifica se il blocco interseca la linea lin
    ''' </summary>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        BlcRigenera()
        Return m_blc.Interseca(lin)
    End Function

    ''' <summary>
    ''' Verifica se il blocco interseca la linea lin salvando i punti di intersezione in ip
    ''' </summary>
    ''' <returns>
    ''' Numero di intersezioni trovate
    ''' </returns>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
        BlcRigenera()
        Return m_blc.Interseca(lin, ip)
    End Function

    ''' <summary>
    ''' Verifica se il blocco interseca l'elemento ele
    ''' </summary>
    Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
        BlcRigenera()
        Return m_blc.Interseca(ele)
    End Function

    ''' <summary>
    ''' Verifica se il blocco interseca l'elemento ele salvando i punti di intersezione in ip
    ''' </summary>
    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
        BlcRigenera()
        Return m_blc.Interseca(ele, ip)
    End Function

    ''' <summary>
    ''' Determina la distanza minima di un punto dal contorno geometrico del blocco
    ''' </summary>
    Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Double
        BlcRigenera()
        Return m_blc.Distanza(p0, dis, tr, ist)
    End Function

    ''' <summary>
    ''' Proietta all'interno della struttura l'elemento corrente
    ''' </summary>
    Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        BlcRigenera()
        Return m_blc.Proietta(p, ppr)
    End Function

    ''' <summary>
    ''' Trasforma l'elemento con la trasfromazione tr
    ''' </summary>
    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
        BlcRigenera()
        ' The transform is applied to the generated block in place and m_bv is left True. A
        ' later BlcInvalida rebuilds the block from BlcDisegna.
        m_blc.Trasforma(tr)
    End Sub

#Region " Metodi di disegno "

    ''' <summary>
    ''' Disegna il blocco
    ''' </summary>
    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
        BlcRigenera()
        m_blc.Disegna(dis, tr_rf, tr_fd, ist, opzd)
    End Sub

    ''' <summary>
    ''' Esporta le geometrie in formato DXF
    ''' </summary>
    Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
        ' The base Esporta writes nothing. The block is regenerated before export, so the
        ' exported geometry matches what is drawn.
        MyBase.Esporta(sc, opz, tr_rf, ist)
        BlcRigenera()
        m_blc.Esporta(sc, opz, tr_rf, ist)
    End Sub

#End Region

#Region " Gestione blocchi "

    ''' <summary>
    ''' Accesso ai campi private
    ''' </summary>
    Protected Property BlcStilePredefinito(ByVal ts As CadStile.TipologiaStile) As Integer
        Get
            ' Reads and writes the block's per-kind default style index through its default
            ' indexed property.
            Return m_blc(ts)
        End Get
        Set(ByVal Value As Integer)
            m_blc(ts) = Value
        End Set
    End Property

    ''' <summary>
    ''' Invalida il blocco grafico associato all'elemento
    ''' </summary>
    Protected Sub BlcInvalida()
        ' Invalidates and rebuilds at once, so BlcDisegna runs inside this call. A subclass
        ' must call this after changing the data BlcDisegna depends on; otherwise every getter
        ' keeps returning the old geometry.
        m_bv = False
        BlcRigenera()
    End Sub

    ''' <summary>
    ''' Rigenera il blocco se non e' valido richiamando BlcDisegna
    ''' </summary>
    Private Sub BlcRigenera()
        'Controlla se e' valido il blocco attuale
        If m_bv Then Return

        'Rigenera
        BlcDisegna(m_blc)
        ' Set only after BlcDisegna returns. If drawing throws, m_bv stays False and the next
        ' access tries again.
        m_bv = True
    End Sub

#End Region

    ' Costruttori
    Protected Sub New()
        MyBase.New()
        ' A new element starts with a black, centred block that has Visualizza set. m_bv is
        ' False, so the first access draws it.
        m_blc = New CadBlocco(Color.Black, G2d.Allineamento.Centrato, Cad.BlcOpzioni.Visualizza)
        m_bv = False
    End Sub
    Public Sub New(ByVal e As CadElementoBloc)
        MyBase.New(CType(e, CadElemento))

        'Copia il blocco
        m_blc = New CadBlocco(e.m_blc)
        m_bv = e.m_bv
    End Sub

#Region " Clone e Equals "

    ''' <summary>
    ''' Verifica l'uguaglianza tra elementi
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim oe As CadElementoBloc

        'Verifica dell'oggetto base
        If Not MyBase.Equals(obj) Then Return False

        'Confronto veloce
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is CadElementoBloc Then Return False
        oe = CType(obj, CadElementoBloc)

        'Elemento
        If Not Object.Equals(m_blc, oe.m_blc) Then Return False
        ' Equality includes the validity flag. A valid element and an invalidated one with the
        ' same block content are not equal.
        If m_bv <> oe.m_bv Then Return False

        'Esce
        Return True
    End Function

#End Region

End Class
