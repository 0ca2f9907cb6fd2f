''' <summary>
''' Tabella degli stili di un disegno CAD (implementata da CadInsStili, esposta da
''' CadDisegno.Stili): stili per tipologia, per indice o per nome ed eventi di modifica.
''' </summary>
Public Interface ICadStili

#Region "Eventi"
    ''' <summary>
    ''' The handler delegates are nested in the interface, so outside code names them as
    ''' ICadStili.StileModificatoEventHandler and so on. Each event below is typed by its own
    ''' delegate rather than by EventHandler(Of T), so an implementer must declare its events with
    ''' these same delegate types.
    ''' </summary>
    Delegate Sub StileModificatoEventHandler(ByVal sender As Object, ByVal e As StileModificatoEventArgs)
    Delegate Sub StileEliminatoEventHandler(ByVal sender As Object, ByVal e As StileEliminatoEventArgs)
    Delegate Sub StileAggiuntoEventHandler(ByVal sender As Object, ByVal e As StileAggiuntoEventArgs)
    ''' <summary>
    ''' This delegate takes a plain System.EventArgs, so a StiliResettati handler receives no
    ''' typology or index and cannot tell from the arguments which styles were affected.
    ''' </summary>
    Delegate Sub StiliResettatiEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Events declared on an interface must be implemented with matching Event ... Implements
    ''' declarations. Handlers attached through an ICadStili reference therefore reach the
    ''' implementer's own events.
    ''' </summary>
    Event StileModificato As StileModificatoEventHandler
    Event StileEliminato As StileEliminatoEventHandler
    Event StileAggiunto As StileAggiuntoEventHandler
    Event StiliResettati As StiliResettatiEventHandler

    ''' <summary>Dati comuni: tipologia e indice dello stile interessato</summary>
    MustInherit Class StileEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Both fields are ReadOnly and set only in the protected constructor, so an event-args
        ''' instance cannot change after it is raised.
        ''' </summary>
        Private ReadOnly m_ts As CadStile.TipologiaStile
        Private ReadOnly m_ind As Integer
        ''' <summary>
        ''' MustInherit together with a Protected constructor means instances exist only through
        ''' derived classes, such as the three below.
        ''' </summary>
        Protected Sub New(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
            m_ts = ts
            m_ind = ind
        End Sub
        Public ReadOnly Property Tipologia() As CadStile.TipologiaStile
            Get
                Return m_ts
            End Get
        End Property
        ''' <summary>
        ''' The index is carried together with Tipologia, so a handler needs both to locate the
        ''' style, since the same number can identify a style in each typology.
        ''' </summary>
        Public ReadOnly Property Indice() As Integer
            Get
                Return m_ind
            End Get
        End Property
    End Class

    ''' <summary>
    ''' This class and the two that follow add no members to StileEventArgs. They differ only by
    ''' type, which keeps each event's signature distinct while the data stays identical.
    ''' </summary>
    Class StileModificatoEventArgs
        Inherits StileEventArgs
        Public Sub New(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
            MyBase.New(ts, ind)
        End Sub
    End Class

    Class StileEliminatoEventArgs
        Inherits StileEventArgs
        Public Sub New(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
            MyBase.New(ts, ind)
        End Sub
    End Class

    Class StileAggiuntoEventArgs
        Inherits StileEventArgs
        Public Sub New(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
            MyBase.New(ts, ind)
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Only the stroke-style lookup is the Default property, so stili(2) and stili("nome") both
    ''' return a CadStileTratto. The Integer and String overloads are chosen by the argument's type.
    ''' </summary>
    Default ReadOnly Property StileTratto(ByVal i As Integer) As CadStileTratto
    Default ReadOnly Property StileTratto(ByVal nome As String) As CadStileTratto
    ''' <summary>
    ''' Getters appear here for exactly four typologies: tratto, retino, testo and vettore. The
    ''' quota, quota connessa, scala graduata, immagine and maglia styles can be activated, added,
    ''' tested, deleted and renamed through this interface, but not read back through it.
    ''' </summary>
    ReadOnly Property StileRetino(ByVal i As Integer) As CadStileRetino
    ReadOnly Property StileRetino(ByVal nome As String) As CadStileRetino
    ReadOnly Property StileTesto(ByVal i As Integer) As CadStileTesto
    ReadOnly Property StileTesto(ByVal nome As String) As CadStileTesto
    ReadOnly Property StileVettore(ByVal i As Integer) As CadStileVettore
    ReadOnly Property StileVettore(ByVal nome As String) As CadStileVettore
    ''' <summary>
    ''' Every one of the nine typologies can be activated either by index or by name.
    ''' </summary>
    Sub AttivaStileTratto(ByVal ind As Integer)
    Sub AttivaStileTratto(ByVal nome As String)
    Sub AttivaStileRetino(ByVal ind As Integer)
    Sub AttivaStileRetino(ByVal nome As String)
    Sub AttivaStileTesto(ByVal ind As Integer)
    Sub AttivaStileTesto(ByVal nome As String)
    Sub AttivaStileQuota(ByVal ind As Integer)
    Sub AttivaStileQuota(ByVal nome As String)
    Sub AttivaStileQuotaConnessa(ByVal ind As Integer)
    Sub AttivaStileQuotaConnessa(ByVal nome As String)
    Sub AttivaStileVettore(ByVal ind As Integer)
    Sub AttivaStileVettore(ByVal nome As String)
    Sub AttivaStileScalaGraduata(ByVal ind As Integer)
    Sub AttivaStileScalaGraduata(ByVal nome As String)
    Sub AttivaStileImmagine(ByVal ind As Integer)
    Sub AttivaStileImmagine(ByVal nome As String)
    Sub AttivaStileMaglia(ByVal ind As Integer)
    Sub AttivaStileMaglia(ByVal nome As String)
    ''' <summary>
    ''' Existence is checked by name only. Callers holding an index have no matching test on this
    ''' interface.
    ''' </summary>
    Function ContieneStileTratto(ByVal nome As String) As Boolean
    Function ContieneStileRetino(ByVal nome As String) As Boolean
    Function ContieneStileTesto(ByVal nome As String) As Boolean
    Function ContieneStileQuota(ByVal nome As String) As Boolean
    Function ContieneStileQuotaConnessa(ByVal nome As String) As Boolean
    Function ContieneStileVettore(ByVal nome As String) As Boolean
    Function ContieneStileScalaGraduata(ByVal nome As String) As Boolean
    Function ContieneStileImmagine(ByVal nome As String) As Boolean
    Function ContieneStileMaglia(ByVal nome As String) As Boolean
    ''' <summary>
    ''' Each Aggiungi method comes in two overloads, one with nome and one without. All of them take
    ''' an attiva flag and return the newly created style object, so the caller can configure it
    ''' further without a second lookup.
    ''' </summary>
    Function AggiungiStileTratto(ByVal sp As Single, ByVal attiva As Boolean) As CadStileTratto
    Function AggiungiStileTratto(ByVal nome As String, ByVal sp As Single, ByVal attiva As Boolean) As CadStileTratto
    ''' <summary>
    ''' The retino overloads take no parameter besides the name and the attiva flag.
    ''' </summary>
    Function AggiungiStileRetino(ByVal attiva As Boolean) As CadStileRetino
    Function AggiungiStileRetino(ByVal nome As String, ByVal attiva As Boolean) As CadStileRetino
    Function AggiungiStileTesto(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileTesto
    Function AggiungiStileTesto(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileTesto
    Function AggiungiStileQuota(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuota
    Function AggiungiStileQuota(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuota
    Function AggiungiStileQuotaConnessa(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuotaConnessa
    Function AggiungiStileQuotaConnessa(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuotaConnessa
    Function AggiungiStileVettore(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileVettore
    Function AggiungiStileVettore(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileVettore
    Function AggiungiStileScalaGraduata(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileScalaGraduata
    Function AggiungiStileScalaGraduata(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileScalaGraduata
    ''' <summary>
    ''' The immagine and maglia overloads take Boolean parameters in place of the Single and String
    ''' ones used by the text-based typologies.
    ''' </summary>
    Function AggiungiStileImmagine(ByVal db As Boolean, ByVal attiva As Boolean) As CadStileImmagine
    Function AggiungiStileImmagine(ByVal nome As String, ByVal db As Boolean, ByVal attiva As Boolean) As CadStileImmagine
    Function AggiungiStileMaglia(ByVal db As Boolean, ByVal ds As Boolean, ByVal dc As Boolean, ByVal dr As Boolean, ByVal attiva As Boolean) As CadStileMaglia
    Function AggiungiStileMaglia(ByVal nome As String, ByVal db As Boolean, ByVal ds As Boolean, ByVal dc As Boolean, ByVal dr As Boolean, ByVal attiva As Boolean) As CadStileMaglia
    ''' <summary>
    ''' Deletion reports its outcome as a Boolean instead of throwing, and is available both by
    ''' index and by name.
    ''' </summary>
    Function EliminaStileTratto(ByVal ind As Integer) As Boolean
    Function EliminaStileTratto(ByVal nome As String) As Boolean
    Function EliminaStileRetino(ByVal ind As Integer) As Boolean
    Function EliminaStileRetino(ByVal nome As String) As Boolean
    Function EliminaStileTesto(ByVal ind As Integer) As Boolean
    Function EliminaStileTesto(ByVal nome As String) As Boolean
    Function EliminaStileQuota(ByVal ind As Integer) As Boolean
    Function EliminaStileQuota(ByVal nome As String) As Boolean
    Function EliminaStileQuotaConnessa(ByVal ind As Integer) As Boolean
    Function EliminaStileQuotaConnessa(ByVal nome As String) As Boolean
    Function EliminaStileVettore(ByVal ind As Integer) As Boolean
    Function EliminaStileVettore(ByVal nome As String) As Boolean
    Function EliminaStileScalaGraduata(ByVal ind As Integer) As Boolean
    Function EliminaStileScalaGraduata(ByVal nome As String) As Boolean
    Function EliminaStileImmagine(ByVal ind As Integer) As Boolean
    Function EliminaStileImmagine(ByVal nome As String) As Boolean
    Function EliminaStileMaglia(ByVal ind As Integer) As Boolean
    Function EliminaStileMaglia(ByVal nome As String) As Boolean
    ''' <summary>
    ''' Renaming is addressed only by index and returns nothing, so it gives no direct sign of
    ''' success.
    ''' </summary>
    Sub RinominaStileTratto(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileRetino(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileTesto(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileQuota(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileQuotaConnessa(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileVettore(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileScalaGraduata(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileImmagine(ByVal ind As Integer, ByVal nome As String)
    Sub RinominaStileMaglia(ByVal ind As Integer, ByVal nome As String)
    ''' <summary>
    ''' Svuota takes no typology argument.
    ''' </summary>
    Sub Svuota()

End Interface
