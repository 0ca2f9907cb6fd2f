Imports System.Runtime.Serialization

''' <summary>
''' Holds the graphic styles of a drawing: one list and one active index for each of the nine style
''' types. The class keeps these rules: each style's StileIndice equals its list position, names are
''' unique within a type, and deletion never empties a list. Every add, delete, edit and reset is
''' announced through the four events. Serialization is custom, and the stored keys are those
''' written by GetObjectData.
''' </summary>
<Serializable()> Public NotInheritable Class CadInsStili : Implements ICloneable : Implements ISerializable : Implements ICadStili

    ''' <summary>
    ''' The nine lists are handled in parallel; every operation below is repeated once per type with
    ''' the same rules.
    ''' </summary>
    Private m_str As List(Of CadStileTratto)                'collezione di stili tratteggio
    Private m_sre As List(Of CadStileRetino)                'collezione di stili retino
    Private m_ste As List(Of CadStileTesto)                 'collezione di stili testo
    Private m_squ As List(Of CadStileQuota)                 'collezione di stili quota
    Private m_sqc As List(Of CadStileQuotaConnessa)         'collezione di stili quotaConnessa
    Private m_sve As List(Of CadStileVettore)               'collezione di stili vettore
    Private m_ssg As List(Of CadStileScalaGraduata)         'collezione di stili scalaGraduata
    Private m_sim As List(Of CadStileImmagine)              'collezione di stili immagine
    Private m_sma As List(Of CadStileMaglia)                'collezione di stili maglia

    ''' <summary>
    ''' Active index per type, a position in the matching list. Deletion shifts it so it keeps
    ''' pointing at the same style. The Attiva methods and the StileAttivo setter store values
    ''' unchecked.
    ''' </summary>
    Private m_stratt As Integer = 0                  'indice stile tratteggio attuale
    Private m_sreatt As Integer = 0                  'indice stile retino attuale
    Private m_steatt As Integer = 0                  'indice stile testo attuale
    Private m_squatt As Integer = 0                  'indice stile quota attuale
    Private m_sqcatt As Integer = 0                  'indice stile quota connessa attuale
    Private m_sveatt As Integer = 0                  'indice stile vettore attuale
    Private m_ssgatt As Integer = 0                  'indice stile SG attuale
    Private m_simatt As Integer = 0                  'indice stile immagine attuale 
    Private m_smaatt As Integer = 0                  'indice stile maglia attuale


#Region "Eventi"
    ''' <summary>
    ''' Raised synchronously by the Segnala methods. StileModificato is forwarded from each style's
    ''' own StileCambiato.
    ''' </summary>
    Friend Event StileModificato As ICadStili.StileModificatoEventHandler Implements ICadStili.StileModificato
    Friend Event StileEliminato As ICadStili.StileEliminatoEventHandler Implements ICadStili.StileEliminato
    Friend Event StileAggiunto As ICadStili.StileAggiuntoEventHandler Implements ICadStili.StileAggiunto
    Friend Event StiliResettati As ICadStili.StiliResettatiEventHandler Implements ICadStili.StiliResettati
#End Region

#Region "Costruttori"
    ''' <summary>
    ''' Inizializza un nuovo contenitore di stili grafici.
    ''' </summary>
    Friend Sub New()
        MyBase.new()

        ' Capacity 2 matches the two predefined styles added below.
        m_str = New List(Of CadStileTratto)(2)
        m_sre = New List(Of CadStileRetino)(2)
        m_ste = New List(Of CadStileTesto)(2)
        m_squ = New List(Of CadStileQuota)(2)
        m_sqc = New List(Of CadStileQuotaConnessa)(2)
        m_sve = New List(Of CadStileVettore)(2)
        m_ssg = New List(Of CadStileScalaGraduata)(2)
        m_sim = New List(Of CadStileImmagine)(2)
        m_sma = New List(Of CadStileMaglia)(2)
        AggiungiStiliPredefiniti()
        ' Must follow AggiungiStiliPredefiniti, because it subscribes only to styles already in
        ' the lists. Swapping the two calls would leave the defaults unsubscribed.
        CollegaEventi()
    End Sub
#End Region

#Region "Serializzazione"
    ''' <summary>
    ''' Inizializza un nuovo contenitore di stili grafici dalle <see cref="SerializationInfo">informazioni</see> 
    ''' necessarie specificate.
    ''' </summary>
    ''' <param name="info">Dati serializzati necessari per la ricostruzione.</param>
    ''' <param name="context">Informazioni sull'origine della serializzazione.</param>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.new()

        ' Rebuilds the nine lists from the keys GetObjectData writes, then subscribes to every
        ' restored style. Subscribers of this container's own four events are not part of the
        ' stored data, so a restored instance starts with none.
        Dim i, nc As Integer

        'stile tratteggio
        nc = info.GetInt32("NumStiliTratteggio")
        ' The count is read first and drives the keys StileTratteggio0 to StileTratteggio{nc-1}.
        ' These keys must match GetObjectData exactly, because GetValue throws when a key is
        ' missing. With nc = 0 the list stays empty.
        m_str = New List(Of CadStileTratto)(nc)
        For i = 0 To nc - 1
            m_str.Add(CType(info.GetValue("StileTratteggio" & i.ToString, GetType(CadStileTratto)), CadStileTratto))
        Next i

        'stile retino
        nc = info.GetInt32("NumStiliRetino")
        m_sre = New List(Of CadStileRetino)(nc)
        For i = 0 To nc - 1
            m_sre.Add(CType(info.GetValue("StileRetino" & i.ToString, GetType(CadStileRetino)), CadStileRetino))
        Next i

        'stile testo
        nc = info.GetInt32("NumStiliTesto")
        m_ste = New List(Of CadStileTesto)(nc)
        For i = 0 To nc - 1
            m_ste.Add(CType(info.GetValue("StileTesto" & i.ToString, GetType(CadStileTesto)), CadStileTesto))
        Next i

        'stile quota
        nc = info.GetInt32("NumStiliQuota")
        m_squ = New List(Of CadStileQuota)(nc)
        For i = 0 To nc - 1
            m_squ.Add(CType(info.GetValue("StileQuota" & i.ToString, GetType(CadStileQuota)), CadStileQuota))
        Next i

        'stile quota connessa
        nc = info.GetInt32("NumStiliQuotaConnessa")
        m_sqc = New List(Of CadStileQuotaConnessa)(nc)
        For i = 0 To nc - 1
            m_sqc.Add(CType(info.GetValue("StileQuotaConnessa" & i.ToString, GetType(CadStileQuotaConnessa)), CadStileQuotaConnessa))
        Next i

        'stile vettore
        nc = info.GetInt32("NumStiliVettore")
        m_sve = New List(Of CadStileVettore)(nc)
        For i = 0 To nc - 1
            m_sve.Add(CType(info.GetValue("StileVettore" & i.ToString, GetType(CadStileVettore)), CadStileVettore))
        Next i

        'stile scala graduata
        nc = info.GetInt32("NumStiliScalaGraduata")
        m_ssg = New List(Of CadStileScalaGraduata)(nc)
        For i = 0 To nc - 1
            m_ssg.Add(CType(info.GetValue("StileScalaGraduata" & i.ToString, GetType(CadStileScalaGraduata)), CadStileScalaGraduata))
        Next i

        'stile immagine
        nc = info.GetInt32("NumStiliImmagine")
        m_sim = New List(Of CadStileImmagine)(nc)
        For i = 0 To nc - 1
            m_sim.Add(CType(info.GetValue("StileImmagine" & i.ToString, GetType(CadStileImmagine)), CadStileImmagine))
        Next i

        'stile maglia
        nc = info.GetInt32("NumStiliMaglia")
        m_sma = New List(Of CadStileMaglia)(nc)
        For i = 0 To nc - 1
            m_sma.Add(CType(info.GetValue("StileMaglia" & i.ToString, GetType(CadStileMaglia)), CadStileMaglia))
        Next i

        'attivi
        m_stratt = info.GetInt32("StileTratteggioAttivo")
        m_sreatt = info.GetInt32("StileRetinoAttivo")
        m_steatt = info.GetInt32("StileTestoAttivo")
        m_squatt = info.GetInt32("StileQuotaAttivo")
        m_sqcatt = info.GetInt32("StileQuotaConnessaAttivo")
        m_sveatt = info.GetInt32("StileVettoreAttivo")
        m_ssgatt = info.GetInt32("StileScalaGraduataAttivo")
        m_simatt = info.GetInt32("StileImmagineAttivo")
        m_smaatt = info.GetInt32("StileMagliaAttivo")

        'collego eventi
        CollegaEventi()

    End Sub
    ''' <summary>
    ''' Serializza i dati degli stili grafici.
    ''' </summary>
    ''' <param name="info">Dati serializzati necessari per la ricostruzione.</param>
    ''' <param name="context">Informazioni sull'origine della serializzazione.</param>
    Private Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Each list is written as a count followed by one keyed entry per index, then the nine
        ' active indices. These key strings and the ones read by the protected constructor are the
        ' stored format. Renaming one means data saved earlier can no longer be read.
        Dim i As Integer

        'stile tratteggio
        info.AddValue("NumStiliTratteggio", m_str.Count)
        For i = 0 To m_str.Count - 1
            info.AddValue("StileTratteggio" & i.ToString, CType(m_str(i), CadStileTratto), GetType(CadStileTratto))
        Next i

        'stile retino
        info.AddValue("NumStiliRetino", m_sre.Count)
        For i = 0 To m_sre.Count - 1
            info.AddValue("StileRetino" & i.ToString, CType(m_sre(i), CadStileRetino), GetType(CadStileRetino))
        Next i

        'stile testo
        info.AddValue("NumStiliTesto", m_ste.Count)
        For i = 0 To m_ste.Count - 1
            info.AddValue("StileTesto" & i.ToString, CType(m_ste(i), CadStileTesto), GetType(CadStileTesto))
        Next i

        'stile quota
        info.AddValue("NumStiliQuota", m_squ.Count)
        For i = 0 To m_squ.Count - 1
            info.AddValue("StileQuota" & i.ToString, CType(m_squ(i), CadStileQuota), GetType(CadStileQuota))
        Next i

        'stile quota connessa
        info.AddValue("NumStiliQuotaConnessa", m_sqc.Count)
        For i = 0 To m_sqc.Count - 1
            info.AddValue("StileQuotaConnessa" & i.ToString, CType(m_sqc(i), CadStileQuotaConnessa), GetType(CadStileQuotaConnessa))
        Next i

        'stile vettore
        info.AddValue("NumStiliVettore", m_sve.Count)
        For i = 0 To m_sve.Count - 1
            info.AddValue("StileVettore" & i.ToString, CType(m_sve(i), CadStileVettore), GetType(CadStileVettore))
        Next i

        'stile scala graduata
        info.AddValue("NumStiliScalaGraduata", m_ssg.Count)
        For i = 0 To m_ssg.Count - 1
            info.AddValue("StileScalaGraduata" & i.ToString, CType(m_ssg(i), CadStileScalaGraduata), GetType(CadStileScalaGraduata))
        Next i

        'stile immagine
        info.AddValue("NumStiliImmagine", m_sim.Count)
        For i = 0 To m_sim.Count - 1
            info.AddValue("StileImmagine" & i.ToString, CType(m_sim(i), CadStileImmagine), GetType(CadStileImmagine))
        Next i

        'stile maglia
        info.AddValue("NumStiliMaglia", m_sma.Count)
        For i = 0 To m_sma.Count - 1
            info.AddValue("StileMaglia" & i.ToString, CType(m_sma(i), CadStileMaglia), GetType(CadStileMaglia))
        Next i

        'attivi
        info.AddValue("StileTratteggioAttivo", m_stratt)
        info.AddValue("StileRetinoAttivo", m_sreatt)
        info.AddValue("StileTestoAttivo", m_steatt)
        info.AddValue("StileQuotaAttivo", m_squatt)
        info.AddValue("StileQuotaConnessaAttivo", m_sqcatt)
        info.AddValue("StileVettoreAttivo", m_sveatt)
        info.AddValue("StileScalaGraduataAttivo", m_ssgatt)
        info.AddValue("StileImmagineAttivo", m_simatt)
        info.AddValue("StileMagliaAttivo", m_smaatt)
    End Sub
#End Region

#Region "Proprietà"

#Region "Attivi"
    ''' <summary>Indice dello stile attivo della tipologia specificata.</summary>
    ''' <param name="ts">Tipologia.</param>
    Default Friend Property StileAttivo(ByVal ts As CadStile.TipologiaStile) As Integer
        Get
            ' Any value outside the nine listed types returns -1 below.
            Select Case ts
                Case CadStile.TipologiaStile.Tratteggio : Return m_stratt
                Case CadStile.TipologiaStile.Retino : Return m_sreatt
                Case CadStile.TipologiaStile.Testo : Return m_steatt
                Case CadStile.TipologiaStile.Quota : Return m_squatt
                Case CadStile.TipologiaStile.QuotaConnessa : Return m_sqcatt
                Case CadStile.TipologiaStile.Vettore : Return m_sveatt
                Case CadStile.TipologiaStile.ScalaGraduata : Return m_ssgatt
                Case CadStile.TipologiaStile.Immagine : Return m_simatt
                Case CadStile.TipologiaStile.Maglia : Return m_smaatt
            End Select
            Return -1
        End Get
        Set(ByVal Value As Integer)
            ' Value is stored without a check against the list count, and an unknown type is
            ' ignored. An out-of-range value shows up only when the matching active style is read.
            Select Case ts
                Case CadStile.TipologiaStile.Tratteggio
                    m_stratt = Value
                Case CadStile.TipologiaStile.Retino
                    m_sreatt = Value
                Case CadStile.TipologiaStile.Testo
                    m_steatt = Value
                Case CadStile.TipologiaStile.Quota
                    m_squatt = Value
                Case CadStile.TipologiaStile.QuotaConnessa
                    m_sqcatt = Value
                Case CadStile.TipologiaStile.Vettore
                    m_sveatt = Value
                Case CadStile.TipologiaStile.ScalaGraduata
                    m_ssgatt = Value
                Case CadStile.TipologiaStile.Immagine
                    m_simatt = Value
                Case CadStile.TipologiaStile.Maglia
                    m_smaatt = Value
            End Select
        End Set
    End Property
#End Region

#End Region

#Region "Funzioni"

#Region "Aggiungi"
    ''' <summary>
    ''' Aggiunge lo stile tratteggio specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileTratto(ByVal s As CadStileTratto, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileTratto(s.StileNome) Then
            ' With cornom False, a duplicate name throws before anything changes. With cornom
            ' True, the incoming object itself is renamed to the first free "Nuovo" name, so the
            ' caller sees its style renamed.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultTratto()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_str.Count
        ' StileIndice is set to Count before the Add, so it equals the position the style takes
        ' and the value returned below. The handler is what turns later edits of this style into
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_str.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_str.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_stratt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        ' The event above is raised after the active index is updated, so when attiva is True
        ' listeners already see the new style as active.
        Return ind

    End Function
    ''' <summary>
    ''' Aggiunge lo stile retino specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileRetino(ByVal s As CadStileRetino, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileRetino(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles: throw when cornom is False, otherwise
            ' rename the incoming object.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultRetino()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_sre.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_sre.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_sre.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_sreatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile testo specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileTesto(ByVal s As CadStileTesto, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileTesto(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultTesto()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_ste.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_ste.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_ste.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_steatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile di quota specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileQuota(ByVal s As CadStileQuota, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileQuota(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultQuota()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_squ.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_squ.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_squ.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_squatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile di quota connessa specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileQuotaConnessa(ByVal s As CadStileQuotaConnessa, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileQuotaConnessa(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultQuotaConnessa()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_sqc.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_sqc.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_sqc.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_sqcatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile vettore specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileVettore(ByVal s As CadStileVettore, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileVettore(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultVettore()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_sve.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_sve.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_sve.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_sveatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile scala graduata specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileScalaGraduata(ByVal s As CadStileScalaGraduata, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileScalaGraduata(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultScalaGraduata()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_ssg.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_ssg.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_ssg.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_ssgatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile immagine specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileImmagine(ByVal s As CadStileImmagine, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileImmagine(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultImmagine()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_sim.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_sim.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_sim.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_simatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
    ''' <summary>
    ''' Aggiunge lo stile maglia specificato alla collezione.
    ''' </summary>
    Friend Function AggiungiStileMaglia(ByVal s As CadStileMaglia, ByVal attiva As Boolean, ByVal cornom As Boolean) As Integer

        'controllo se esiste lo stile
        If ContieneStileMaglia(s.StileNome) Then
            ' Same duplicate-name rule as for tratto styles.
            If Not cornom Then
                Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
            Else
                s.StileNome = NomeDefaultMaglia()
            End If
        End If

        'assegno indice e ascolto l'evento di cambiamento delle proprietà dello stile
        s.StileIndice = m_sma.Count
        ' The index equals the position the style takes, and the handler forwards its edits as
        ' StileModificato.
        AddHandler s.StileCambiato, AddressOf AscoltaStileCambiato

        'aggiungo
        m_sma.Add(s)

        'indice nuovo stile
        Dim ind As Integer = m_sma.Count - 1

        'inserisco eventualmente come attivo
        If attiva Then m_smaatt = ind

        'segnalo evento di nuovo stile aggiunto
        SegnalaStileAggiunto(s.StileTipo, s.StileIndice)

        Return ind
    End Function
#End Region

#Region "Clona"
    ''' <summary>
    ''' Restituisce un clone dello stile tratteggio all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileTratto(ByVal i As Integer) As CadStileTratto
        ' The copy is not added to the collection and this container does not subscribe to it, so
        ' editing it raises no StileModificato here.
        Return StileTratto(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile retino all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileRetino(ByVal i As Integer) As CadStileRetino
        Return StileRetino(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile testo all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileTesto(ByVal i As Integer) As CadStileTesto
        Return StileTesto(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile quota all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileQuota(ByVal i As Integer) As CadStileQuota
        Return StileQuota(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile quota connessa all'indice 
    ''' specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileQuotaConnessa(ByVal i As Integer) As CadStileQuotaConnessa
        Return StileQuotaConnessa(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile vettore all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileVettore(ByVal i As Integer) As CadStileVettore
        Return StileVettore(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile scala graduata all'indice 
    ''' specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileScalaGraduata(ByVal i As Integer) As CadStileScalaGraduata
        Return StileScalaGraduata(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile immagine all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileImmagine(ByVal i As Integer) As CadStileImmagine
        Return StileImmagine(i).Clone
    End Function
    ''' <summary>
    ''' Restituisce un clone dello stile maglia all'indice specificato.
    ''' </summary>
    ''' <param name="i">Indice stile.</param>
    Friend Function ClonaStileMaglia(ByVal i As Integer) As CadStileMaglia
        Return StileMaglia(i).Clone
    End Function
#End Region

#Region "IndiceStile"
    ''' <summary>
    ''' Restituisce l'indice dello stile tratto specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileTratto(ByVal s As CadStileTratto) As Integer
        ' IndexOf compares with the element type's Equals, which is reference identity unless the
        ' style type overrides it.
        Return m_str.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile retino specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileRetino(ByVal s As CadStileRetino) As Integer
        Return m_sre.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile testo specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileTesto(ByVal s As CadStileTesto) As Integer
        Return m_ste.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile quota specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileQuota(ByVal s As CadStileQuota) As Integer
        Return m_squ.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile quota connessa specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileQuotaConnessa(ByVal s As CadStileQuotaConnessa) As Integer
        Return m_sqc.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile vettore specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileVettore(ByVal s As CadStileVettore) As Integer
        Return m_sve.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile scala graduata specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileScalaGraduata(ByVal s As CadStileScalaGraduata) As Integer
        Return m_ssg.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile immagine specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileImmagine(ByVal s As CadStileImmagine) As Integer
        Return m_sim.IndexOf(s)
    End Function
    ''' <summary>
    ''' Restituisce l'indice dello stile maglia specificato.
    ''' </summary>
    ''' <param name="s">Stile da ricercare.</param>
    ''' <remarks>La funzione restituisce -1 se l'elemento non è contenuto nella collezione.</remarks>
    Friend Function IndiceStileMaglia(ByVal s As CadStileMaglia) As Integer
        Return m_sma.IndexOf(s)
    End Function
#End Region

#Region "NomeDefault"
    ''' <summary>
    ''' Returns "Nuovo" if free, else the first free name among "Nuovo 1", "Nuovo 2" and so on. For
    ''' example, with "Nuovo" and "Nuovo 1" taken, the result is "Nuovo 2". The name is free only at
    ''' the moment of the call.
    ''' </summary>
    Private Function NomeDefaultTratto() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileTratto(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against retino names only. Each type has its own
    ''' names, so a tratto and a retino style can both be "Nuovo".
    ''' </summary>
    Private Function NomeDefaultRetino() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileRetino(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against testo names only.
    ''' </summary>
    Private Function NomeDefaultTesto() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileTesto(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against quota names only.
    ''' </summary>
    Private Function NomeDefaultQuota() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileQuota(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against quota connessa names only.
    ''' </summary>
    Private Function NomeDefaultQuotaConnessa() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileQuotaConnessa(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against vettore names only.
    ''' </summary>
    Private Function NomeDefaultVettore() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileVettore(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against scala graduata names only.
    ''' </summary>
    Private Function NomeDefaultScalaGraduata() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileScalaGraduata(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against immagine names only.
    ''' </summary>
    Private Function NomeDefaultImmagine() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileImmagine(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
    ''' <summary>
    ''' Same scheme as NomeDefaultTratto, checked against maglia names only.
    ''' </summary>
    Private Function NomeDefaultMaglia() As String
        Dim num As Integer
        Dim nome As String = "Nuovo"
        num = 0
        While (ContieneStileMaglia(nome))
            num = num + 1
            nome = String.Format("Nuovo {0}", num)
        End While
        Return nome
    End Function
#End Region

    ''' <summary>
    ''' Every type gets "Predefinito" at position 0 and "Nascosto" at position 1. Count is passed as
    ''' the index argument so it equals the list position. No handler is added and no StileAggiunto
    ''' is raised; callers subscribe afterwards with CollegaEventi. Since active indices start at 0,
    ''' "Predefinito" is the active style.
    ''' </summary>
    Private Sub AggiungiStiliPredefiniti()

        'stili tratto
        m_str.Add(New CadStileTratto("Predefinito", m_str.Count, True, True))
        m_str.Add(New CadStileTratto("Nascosto", m_str.Count, False, True))

        'stili retino
        m_sre.Add(New CadStileRetino("Predefinito", m_sre.Count, True, True))
        m_sre.Add(New CadStileRetino("Nascosto", m_sre.Count, False, True))

        'stili testo
        m_ste.Add(New CadStileTesto("Predefinito", m_ste.Count, True, True))
        m_ste.Add(New CadStileTesto("Nascosto", m_ste.Count, False, True))

        'stili quota
        m_squ.Add(New CadStileQuota("Predefinito", m_squ.Count, True, True))
        m_squ.Add(New CadStileQuota("Nascosto", m_squ.Count, False, True))

        'stili quota connessa 
        m_sqc.Add(New CadStileQuotaConnessa("Predefinito", m_sqc.Count, True, True))
        m_sqc.Add(New CadStileQuotaConnessa("Nascosto", m_sqc.Count, False, True))

        'stili vettore
        m_sve.Add(New CadStileVettore("Predefinito", m_sve.Count, True, True))
        m_sve.Add(New CadStileVettore("Nascosto", m_sve.Count, False, True))

        'stili scala graduata
        m_ssg.Add(New CadStileScalaGraduata("Predefinito", m_ssg.Count, True, True))
        m_ssg.Add(New CadStileScalaGraduata("Nascosto", m_ssg.Count, False, True))

        'stili immagine
        m_sim.Add(New CadStileImmagine("Predefinito", m_sim.Count, True, True))
        m_sim.Add(New CadStileImmagine("Nascosto", m_sim.Count, False, True))

        'stili maglia
        m_sma.Add(New CadStileMaglia("Predefinito", m_sma.Count, True, True))
        m_sma.Add(New CadStileMaglia("Nascosto", m_sma.Count, False, True))

    End Sub
    ''' <summary>
    ''' Subscribes AscoltaStileCambiato to every style in all nine lists. Running it twice over the
    ''' same styles would subscribe twice and double every StileModificato. In this class it runs
    ''' only right after the lists are built or rebuilt.
    ''' </summary>
    Private Sub CollegaEventi()
        For Each t As CadStileTratto In m_str
            AddHandler t.StileCambiato, AddressOf AscoltaStileCambiato
        Next t
        For Each r As CadStileRetino In m_sre
            AddHandler r.StileCambiato, AddressOf AscoltaStileCambiato
        Next r
        For Each t As CadStileTesto In m_ste
            AddHandler t.StileCambiato, AddressOf AscoltaStileCambiato
        Next t
        For Each q As CadStileQuota In m_squ
            AddHandler q.StileCambiato, AddressOf AscoltaStileCambiato
        Next q
        For Each qc As CadStileQuotaConnessa In m_sqc
            AddHandler qc.StileCambiato, AddressOf AscoltaStileCambiato
        Next qc
        For Each v As CadStileVettore In m_sve
            AddHandler v.StileCambiato, AddressOf AscoltaStileCambiato
        Next v
        For Each sg As CadStileScalaGraduata In m_ssg
            AddHandler sg.StileCambiato, AddressOf AscoltaStileCambiato
        Next sg
        For Each im As CadStileImmagine In m_sim
            AddHandler im.StileCambiato, AddressOf AscoltaStileCambiato
        Next im
        For Each ma As CadStileMaglia In m_sma
            AddHandler ma.StileCambiato, AddressOf AscoltaStileCambiato
        Next ma
    End Sub
    ''' <summary>
    ''' Must run while the old styles are still in the lists; afterwards they cannot be reached for
    ''' unsubscribing. ori is the container whose handler is removed: Me, or for a clone the
    ''' original (cloned styles start with no handler, so nothing is left to remove).
    ''' </summary>
    Private Sub ScollegaEventi(ByVal ori As CadInsStili)
        For Each t As CadStileTratto In m_str
            RemoveHandler t.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next t
        For Each r As CadStileRetino In m_sre
            RemoveHandler r.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next r
        For Each t As CadStileTesto In m_ste
            RemoveHandler t.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next t
        For Each q As CadStileQuota In m_squ
            RemoveHandler q.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next q
        For Each qc As CadStileQuotaConnessa In m_sqc
            RemoveHandler qc.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next qc
        For Each v As CadStileVettore In m_sve
            RemoveHandler v.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next v
        For Each sg As CadStileScalaGraduata In m_ssg
            RemoveHandler sg.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next sg
        For Each im As CadStileImmagine In m_sim
            RemoveHandler im.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next im
        For Each ma As CadStileMaglia In m_sma
            RemoveHandler ma.StileCambiato, AddressOf ori.AscoltaStileCambiato
        Next ma
    End Sub

    ''' <summary>
    ''' Forwards e.Tipologia and e.Indice unchanged. The index is correct only while the add and
    ''' delete methods keep StileIndice equal to the list position.
    ''' </summary>
    Private Sub AscoltaStileCambiato(ByVal sender As Object, ByVal e As CadStile.StileCambiatoEventArgs)
        'segnalo nuovo stile modificato
        SegnalaStileModificato(e.Tipologia, e.Indice)
    End Sub

    ''' <summary>
    ''' With no subscribers nothing is built. Otherwise each handler is called in turn,
    ''' synchronously, with Me as sender. An exception from one handler propagates to the caller and
    ''' the remaining handlers are not called.
    ''' </summary>
    Private Sub SegnalaStileModificato(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
        'controllo 
        If StileModificatoEvent Is Nothing Then Exit Sub
        'preparo
        Dim e As New ICadStili.StileModificatoEventArgs(ts, ind)
        'lo segnalo a tutti i regitrati
        For Each d As ICadStili.StileModificatoEventHandler In StileModificatoEvent.GetInvocationList
            d(Me, e)
        Next d
    End Sub
    ''' <summary>
    ''' Same calling rules as SegnalaStileModificato; raised by the delete methods after the list
    ''' and the active index are already updated.
    ''' </summary>
    Private Sub SegnalaStileEliminato(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
        'controllo 
        If StileEliminatoEvent Is Nothing Then Exit Sub
        'preparo
        Dim e As New ICadStili.StileEliminatoEventArgs(ts, ind)
        'lo segnalo a tutti i regitrati
        For Each d As ICadStili.StileEliminatoEventHandler In StileEliminatoEvent.GetInvocationList
            d(Me, e)
        Next d
    End Sub
    ''' <summary>
    ''' Same calling rules as SegnalaStileModificato; raised by the add methods after the style is
    ''' stored and, if requested, made active.
    ''' </summary>
    Private Sub SegnalaStileAggiunto(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)
        'controllo 
        If StileAggiuntoEvent Is Nothing Then Exit Sub
        'preparo
        Dim e As New ICadStili.StileAggiuntoEventArgs(ts, ind)
        'lo segnalo a tutti i regitrati
        For Each d As ICadStili.StileAggiuntoEventHandler In StileAggiuntoEvent.GetInvocationList
            d(Me, e)
        Next d
    End Sub
    ''' <summary>
    ''' Same calling rules as SegnalaStileModificato, with EventArgs.Empty because a reset concerns
    ''' every type at once.
    ''' </summary>
    Private Sub SegnalaStiliResettati()
        'controllo 
        If StiliResettatiEvent Is Nothing Then Exit Sub
        'lo segnalo a tutti i regitrati
        For Each d As ICadStili.StiliResettatiEventHandler In StiliResettatiEvent.GetInvocationList
            d(Me, EventArgs.Empty)
        Next d
    End Sub

#Region "StileItem (indici)"
    ''' <summary>
    ''' Restituisce lo stile tratto all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileTratto(ByVal i As Integer) As CadStileTratto Implements ICadStili.StileTratto
        Get
            ' An i outside 0 to Count-1 throws ArgumentOutOfRangeException from the list.
            Return m_str(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile tratteggio con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileTratto(ByVal nome As String) As CadStileTratto Implements ICadStili.StileTratto
        Get
            ' Returns the first style whose Nome matches, or Nothing when none does. The by-name
            ' Attiva and Elimina methods dereference the result directly.
            For Each s As CadStileTratto In m_str
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile retino all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileRetino(ByVal i As Integer) As CadStileRetino Implements ICadStili.StileRetino
        Get
            Return m_sre(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile retino con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileRetino(ByVal nome As String) As CadStileRetino Implements ICadStili.StileRetino
        Get
            For Each s As CadStileRetino In m_sre
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile testo all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileTesto(ByVal i As Integer) As CadStileTesto Implements ICadStili.StileTesto
        Get
            Return m_ste(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile testo con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileTesto(ByVal nome As String) As CadStileTesto Implements ICadStili.StileTesto
        Get
            For Each s As CadStileTesto In m_ste
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile quota all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileQuota(ByVal i As Integer) As CadStileQuota
        Get
            Return m_squ(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile quota con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileQuota(ByVal nome As String) As CadStileQuota
        Get
            For Each s As CadStileQuota In m_squ
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile quota connessa all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileQuotaConnessa(ByVal i As Integer) As CadStileQuotaConnessa
        Get
            Return m_sqc(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile quota connessa con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileQuotaConnessa(ByVal nome As String) As CadStileQuotaConnessa
        Get
            For Each s As CadStileQuotaConnessa In m_sqc
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile vettore all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileVettore(ByVal i As Integer) As CadStileVettore Implements ICadStili.StileVettore
        Get
            Return m_sve(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile vettore con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileVettore(ByVal nome As String) As CadStileVettore Implements ICadStili.StileVettore
        Get
            For Each s As CadStileVettore In m_sve
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile scala graduata all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileScalaGraduata(ByVal i As Integer) As CadStileScalaGraduata
        Get
            Return m_ssg(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile scala graduata con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileScalaGraduata(ByVal nome As String) As CadStileScalaGraduata
        Get
            For Each s As CadStileScalaGraduata In m_ssg
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile immagine all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileImmagine(ByVal i As Integer) As CadStileImmagine
        Get
            Return m_sim(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile immagine con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileImmagine(ByVal nome As String) As CadStileImmagine
        Get
            For Each s As CadStileImmagine In m_sim
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile maglia all'indice specificato.
    ''' </summary>
    Friend ReadOnly Property StileMaglia(ByVal i As Integer) As CadStileMaglia
        Get
            Return m_sma(i)
        End Get
    End Property
    ''' <summary>
    ''' Restituisce lo stile maglia con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend ReadOnly Property StileMaglia(ByVal nome As String) As CadStileMaglia
        Get
            For Each s As CadStileMaglia In m_sma
                If s.Nome = nome Then Return s
            Next s
            Return Nothing
        End Get
    End Property
#End Region

#Region "StileNumero"
    ''' <summary>
    ''' Numero di stili tratteggio contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileTrattoNumero() As Integer
        Get
            Return m_str.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili retino contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileRetinoNumero() As Integer
        Get
            Return m_sre.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili testo contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileTestoNumero() As Integer
        Get
            Return m_ste.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili quota contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileQuotaNumero() As Integer
        Get
            Return m_squ.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili quota connessa contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileQuotaConnessaNumero() As Integer
        Get
            Return m_sqc.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili vettore contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileVettoreNumero() As Integer
        Get
            Return m_sve.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili scala graduata contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileScalaGraduataNumero() As Integer
        Get
            Return m_ssg.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili immagine contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileImmagineNumero() As Integer
        Get
            Return m_sim.Count
        End Get
    End Property
    ''' <summary>
    ''' Numero di stili maglia contenuti nella collezione.
    ''' </summary>
    Friend ReadOnly Property StileMagliaNumero() As Integer
        Get
            Return m_sma.Count
        End Get
    End Property
#End Region

#Region "StileAttivo"
    ''' <summary>
    ''' Stile tratteggio attivo.
    ''' </summary>
    Friend ReadOnly Property StileTrattoAttivo() As CadStileTratto
        Get
            ' Reads the list at the stored active index, so an index left out of range throws
            ' here.
            Return StileTratto(m_stratt)
        End Get
    End Property
    ''' <summary>
    ''' Stile retino attivo.
    ''' </summary>
    Friend ReadOnly Property StileRetinoAttivo() As CadStileRetino
        Get
            Return StileRetino(m_sreatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile testo attivo.
    ''' </summary>
    Friend ReadOnly Property StileTestoAttivo() As CadStileTesto
        Get
            Return StileTesto(m_steatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile quota attivo.
    ''' </summary>
    Friend ReadOnly Property StileQuotaAttivo() As CadStileQuota
        Get
            Return StileQuota(m_squatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile quota connessa attivo.
    ''' </summary>
    Friend ReadOnly Property StileQuotaConnessaAttivo() As CadStileQuotaConnessa
        Get
            Return StileQuotaConnessa(m_sqcatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile vettore attivo.
    ''' </summary>
    Friend ReadOnly Property StileVettoreAttivo() As CadStileVettore
        Get
            Return StileVettore(m_sveatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile scala graduata attivo.
    ''' </summary>
    Friend ReadOnly Property StileScalaGraduataAttivo() As CadStileScalaGraduata
        Get
            Return StileScalaGraduata(m_ssgatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile immagine attivo.
    ''' </summary>
    Friend ReadOnly Property StileImmagineAttivo() As CadStileImmagine
        Get
            Return StileImmagine(m_simatt)
        End Get
    End Property
    ''' <summary>
    ''' Stile maglia attivo.
    ''' </summary>
    Friend ReadOnly Property StileMagliaAttivo() As CadStileMaglia
        Get
            Return StileMaglia(m_smaatt)
        End Get
    End Property
#End Region

#Region "AttivaStile"
    ''' <summary>
    ''' Attiva lo stile tratteggio all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileTratto(ByVal ind As Integer) Implements ICadStili.AttivaStileTratto
        ' Stores ind without a range check. An invalid value throws only later, when
        ' StileTrattoAttivo reads the list.
        m_stratt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile tratteggio specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileTratto(ByVal nome As String) Implements ICadStili.AttivaStileTratto
        ' Takes Indice from the style found by name. An unknown name gives Nothing, and reading
        ' Indice throws NullReferenceException with the active index unchanged.
        m_stratt = StileTratto(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile retino all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileRetino(ByVal ind As Integer) Implements ICadStili.AttivaStileRetino
        ' Stores ind unchecked, as for tratto styles.
        m_sreatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile retino specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileRetino(ByVal nome As String) Implements ICadStili.AttivaStileRetino
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_sreatt = StileRetino(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile testo all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileTesto(ByVal ind As Integer) Implements ICadStili.AttivaStileTesto
        ' Stores ind unchecked, as for tratto styles.
        m_steatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile testo specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileTesto(ByVal nome As String) Implements ICadStili.AttivaStileTesto
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_steatt = StileTesto(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile quota all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileQuota(ByVal ind As Integer) Implements ICadStili.AttivaStileQuota
        ' Stores ind unchecked, as for tratto styles.
        m_squatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile quota specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileQuota(ByVal nome As String) Implements ICadStili.AttivaStileQuota
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_squatt = StileQuota(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile quota connessa all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileQuotaConnessa(ByVal ind As Integer) Implements ICadStili.AttivaStileQuotaConnessa
        ' Stores ind unchecked, as for tratto styles.
        m_sqcatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile quota connessa specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileQuotaConnessa(ByVal nome As String) Implements ICadStili.AttivaStileQuotaConnessa
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_sqcatt = StileQuotaConnessa(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile vettore all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileVettore(ByVal ind As Integer) Implements ICadStili.AttivaStileVettore
        ' Stores ind unchecked, as for tratto styles.
        m_sveatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile vettore specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileVettore(ByVal nome As String) Implements ICadStili.AttivaStileVettore
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_sveatt = StileVettore(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile scala graduata all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileScalaGraduata(ByVal ind As Integer) Implements ICadStili.AttivaStileScalaGraduata
        ' Stores ind unchecked, as for tratto styles.
        m_ssgatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile scala graduata specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileScalaGraduata(ByVal nome As String) Implements ICadStili.AttivaStileScalaGraduata
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_ssgatt = StileScalaGraduata(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile immagine all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileImmagine(ByVal ind As Integer) Implements ICadStili.AttivaStileImmagine
        ' Stores ind unchecked, as for tratto styles.
        m_simatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile immagine specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileImmagine(ByVal nome As String) Implements ICadStili.AttivaStileImmagine
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_simatt = StileImmagine(nome).Indice
    End Sub
    ''' <summary>
    ''' Attiva lo stile maglia all'indice specificato.
    ''' </summary>
    Friend Sub AttivaStileMaglia(ByVal ind As Integer) Implements ICadStili.AttivaStileMaglia
        ' Stores ind unchecked, as for tratto styles.
        m_smaatt = ind
    End Sub
    ''' <summary>
    ''' Attiva lo stile maglia specificato.
    ''' </summary>
    ''' <param name="nome">Nome stile.</param>
    Friend Sub AttivaStileMaglia(ByVal nome As String) Implements ICadStili.AttivaStileMaglia
        ' An unknown name throws NullReferenceException, leaving the active index unchanged.
        m_smaatt = StileMaglia(nome).Indice
    End Sub
#End Region

#Region "Contiene"
    ''' <summary>
    ''' Indica se la collezione contiene uno stile tratteggio col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileTratto(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileTratto
        ' A linear scan comparing Nome with the = operator, so case sensitivity follows the
        ' project's Option Compare setting. The add, rename and default-name code rely on it to
        ' keep names unique within this type.
        For Each t As CadStileTratto In m_str
            If t.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile retino col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileRetino(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileRetino
        ' Same comparison as ContieneStileTratto, over retino styles only.
        For Each r As CadStileRetino In m_sre
            If r.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile testo col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileTesto(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileTesto
        ' Same comparison as ContieneStileTratto, over testo styles only.
        For Each t As CadStileTesto In m_ste
            If t.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile quota col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileQuota(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileQuota
        ' Same comparison as ContieneStileTratto, over quota styles only.
        For Each q As CadStileQuota In m_squ
            If q.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile quota connessa col 
    ''' nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileQuotaConnessa(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileQuotaConnessa
        ' Same comparison as ContieneStileTratto, over quota connessa styles only.
        For Each qc As CadStileQuotaConnessa In m_sqc
            If qc.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile vettore col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileVettore(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileVettore
        ' Same comparison as ContieneStileTratto, over vettore styles only.
        For Each v As CadStileVettore In m_sve
            If v.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile scala graduata col 
    ''' nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileScalaGraduata(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileScalaGraduata
        ' Same comparison as ContieneStileTratto, over scala graduata styles only.
        For Each sg As CadStileScalaGraduata In m_ssg
            If sg.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile immagine col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileImmagine(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileImmagine
        ' Same comparison as ContieneStileTratto, over immagine styles only.
        For Each im As CadStileImmagine In m_sim
            If im.Nome = nome Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Indica se la collezione contiene uno stile maglia col nome 
    ''' specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da ricercare.</param>
    Friend Function ContieneStileMaglia(ByVal nome As String) As Boolean Implements ICadStili.ContieneStileMaglia
        ' Same comparison as ContieneStileTratto, over maglia styles only.
        For Each ma As CadStileMaglia In m_sma
            If ma.Nome = nome Then Return True
        Next
        Return False
    End Function
#End Region

#Region "AggiungiStile"
    ''' <summary>
    ''' Aggiunge un nuovo stile tratteggio alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <param name="sp">Spessore tratteggio.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    ''' <returns>Lo stile aggiunto.</returns>
    Friend Function AggiungiStileTratto(ByVal sp As Single, ByVal attiva As Boolean) As CadStileTratto Implements ICadStili.AggiungiStileTratto
        ' NomeDefaultTratto returns a name that is free at this moment, so the duplicate check in
        ' the add cannot throw for this overload.
        Return AggiungiStileTratto(NomeDefaultTratto, sp, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile tratteggio alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="sp">Spessore tratteggio.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    ''' <returns>Lo stile aggiunto.</returns>
    Friend Function AggiungiStileTratto(ByVal nome As String, ByVal sp As Single, ByVal attiva As Boolean) As CadStileTratto Implements ICadStili.AggiungiStileTratto
        ' The index given to the constructor is overwritten by the add call. cornom is False, so a
        ' duplicate nome throws ErrDatoInadattoException after ns is built but before it is
        ' stored.
        Dim ns As New CadStileTratto(nome, m_str.Count, True, False) 'nuovo stile
        ns.Tratto.Spessore = sp 'imposto lo spessore
        AggiungiStileTratto(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile retino alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    ''' <returns>Lo stile aggiunto.</returns>
    Friend Function AggiungiStileRetino(ByVal attiva As Boolean) As CadStileRetino Implements ICadStili.AggiungiStileRetino
        Return AggiungiStileRetino(NomeDefaultRetino, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile retino alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    ''' <returns>Lo stile aggiunto.</returns>
    Friend Function AggiungiStileRetino(ByVal nome As String, ByVal attiva As Boolean) As CadStileRetino Implements ICadStili.AggiungiStileRetino
        ' The index argument is overwritten by the add call, and cornom False makes a duplicate
        ' nome throw before ns is stored.
        Dim ns As New CadStileRetino(nome, m_sre.Count, True, False) 'nuovo stile
        AggiungiStileRetino(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile testo alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileTesto(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileTesto Implements ICadStili.AggiungiStileTesto
        Return AggiungiStileTesto(NomeDefaultTesto(), alt, nf, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile testo alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileTesto(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileTesto Implements ICadStili.AggiungiStileTesto
        ' The text settings are applied before the add, so the StileAggiunto listeners see the
        ' final values. A duplicate nome throws before ns is stored.
        Dim ns As New CadStileTesto(nome, m_ste.Count, True, False)
        ns.Testo.Altezza = alt : ns.Testo.NomeFont = nf
        AggiungiStileTesto(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile quota alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileQuota(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuota Implements ICadStili.AggiungiStileQuota
        Return AggiungiStileQuota(NomeDefaultQuota(), alt, nf, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile quota alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileQuota(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuota Implements ICadStili.AggiungiStileQuota
        ' The text settings are applied before the add, so the StileAggiunto listeners see the
        ' final values. A duplicate nome throws before ns is stored.
        Dim ns As New CadStileQuota(nome, m_squ.Count, True, False)
        ns.Testo.Altezza = alt : ns.Testo.NomeFont = nf
        AggiungiStileQuota(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile quota connessa alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileQuotaConnessa(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuotaConnessa Implements ICadStili.AggiungiStileQuotaConnessa
        Return AggiungiStileQuotaConnessa(NomeDefaultQuotaConnessa(), alt, nf, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile quota connessa alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileQuotaConnessa(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileQuotaConnessa Implements ICadStili.AggiungiStileQuotaConnessa
        ' The text settings are applied before the add, so the StileAggiunto listeners see the
        ' final values. A duplicate nome throws before ns is stored.
        Dim ns As New CadStileQuotaConnessa(nome, m_sqc.Count, True, False)
        ns.Testo.Altezza = alt : ns.Testo.NomeFont = nf
        AggiungiStileQuotaConnessa(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile vettore alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileVettore(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileVettore Implements ICadStili.AggiungiStileVettore
        Return AggiungiStileVettore(NomeDefaultVettore(), alt, nf, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile vettore alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileVettore(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileVettore Implements ICadStili.AggiungiStileVettore
        ' The text settings are applied before the add, so the StileAggiunto listeners see the
        ' final values. A duplicate nome throws before ns is stored.
        Dim ns As New CadStileVettore(nome, m_sve.Count, True, False)
        ns.Testo.Altezza = alt : ns.Testo.NomeFont = nf
        AggiungiStileVettore(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile scala graduata alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileScalaGraduata(ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileScalaGraduata Implements ICadStili.AggiungiStileScalaGraduata
        Return AggiungiStileScalaGraduata(NomeDefaultScalaGraduata(), alt, nf, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile scala graduata alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="alt">Altezza testo.</param>
    ''' <param name="nf">Nome font.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileScalaGraduata(ByVal nome As String, ByVal alt As Single, ByVal nf As String, ByVal attiva As Boolean) As CadStileScalaGraduata Implements ICadStili.AggiungiStileScalaGraduata
        ' The text settings are applied before the add, so the StileAggiunto listeners see the
        ' final values. A duplicate nome throws before ns is stored.
        Dim ns As New CadStileScalaGraduata(nome, m_ssg.Count, True, False)
        ns.Testo.Altezza = alt : ns.Testo.NomeFont = nf
        AggiungiStileScalaGraduata(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile immagine alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="db">Il bordo è disegnato se vero.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileImmagine(ByVal db As Boolean, ByVal attiva As Boolean) As CadStileImmagine Implements ICadStili.AggiungiStileImmagine
        Return AggiungiStileImmagine(NomeDefaultImmagine(), db, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile immagine alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="db">Il bordo è disegnato se vero.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileImmagine(ByVal nome As String, ByVal db As Boolean, ByVal attiva As Boolean) As CadStileImmagine Implements ICadStili.AggiungiStileImmagine
        ' DisegnaBordo is set before the add, so the StileAggiunto listeners see it. A duplicate
        ' nome throws before ns is stored.
        Dim ns As New CadStileImmagine(nome, m_sim.Count, True, False)
        ns.DisegnaBordo = db
        AggiungiStileImmagine(ns, attiva, False)
        Return ns
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile maglia alla collezione utilizzando 
    ''' il nome predefinito.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="db">Il bordo è disegnato se vero.</param>
    ''' <param name="ds">Lo sfondo è disegnato se vero.</param>
    ''' <param name="dc">Il contorno è disegnato se vero.</param>
    ''' <param name="dr">Il riempimento è disegnato se vero.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileMaglia(ByVal db As Boolean, ByVal ds As Boolean, ByVal dc As Boolean, ByVal dr As Boolean, ByVal attiva As Boolean) As CadStileMaglia Implements ICadStili.AggiungiStileMaglia
        Return AggiungiStileMaglia(NomeDefaultMaglia(), db, ds, dc, dr, attiva)
    End Function
    ''' <summary>
    ''' Aggiunge un nuovo stile maglia alla collezione utilizzando 
    ''' il nome specificato.
    ''' </summary>
    ''' <returns>Lo stile aggiunto.</returns>
    ''' <param name="nome">Nome dello stile.</param>
    ''' <param name="db">Il bordo è disegnato se vero.</param>
    ''' <param name="ds">Lo sfondo è disegnato se vero.</param>
    ''' <param name="dc">Il contorno è disegnato se vero.</param>
    ''' <param name="dr">Il riempimento è disegnato se vero.</param>
    ''' <param name="attiva">Se vero lo stile viene impostato come attivo.</param>
    Friend Function AggiungiStileMaglia(ByVal nome As String, ByVal db As Boolean, ByVal ds As Boolean, ByVal dc As Boolean, ByVal dr As Boolean, ByVal attiva As Boolean) As CadStileMaglia Implements ICadStili.AggiungiStileMaglia
        ' The four flags are set before the add, so the StileAggiunto listeners see them. A
        ' duplicate nome throws before ns is stored.
        Dim ns As New CadStileMaglia(nome, m_sma.Count, True, False)
        ns.DisegnaBordo = db : ns.DisegnaSfondo = ds : ns.DisegnaContorno = dc : ns.DisegnaRiempimento = dr
        AggiungiStileMaglia(ns, attiva, False)
        Return ns
    End Function
#End Region

#Region "EliminaStile"
    ''' <summary>
    ''' Elimina lo stile tratto all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileTratto(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileTratto
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileTratto = Me.StileTratto(ind)
        ' Returns False with nothing changed when this is the last tratto style or the style is
        ' protected, so this method never empties the list. The lookup above runs first, so an
        ' index outside 0 to Count-1 throws from the list indexer before this check.
        If m_str.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_str.RemoveAt(ind)
        ' The removed style is unsubscribed, so later edits to that detached instance no longer
        ' raise StileModificato from this container.
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_str.Count - 1
            ' Every style after the removed one has shifted down by one, so StileIndice is
            ' rewritten to match its list position again. The removed style is no longer in the
            ' list and keeps its old value, which is the index that SegnalaStileEliminato reports
            ' below.
            StileTratto(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_stratt Then
            ' When the removed style sat at or before the active one, the active index moves down
            ' one. Example: with active 3, removing 1 gives active 2, which is still the same
            ' style. Removing 3 itself makes the previous style, at 2, active. With active 0 and
            ' index 0 removed, it stays 0, which now holds the style that was at 1.
            If m_stratt > 0 Then
                m_stratt = m_stratt - 1
            Else
                m_stratt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile tratto con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileTratto(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileTratto
        ' Looks the style up by name and deletes it by its Indice. If no name matches, StileTratto
        ' returns Nothing and reading Indice throws NullReferenceException before anything is
        ' removed.
        Return EliminaStileTratto(Me.StileTratto(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile retino all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileRetino(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileRetino
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileRetino = Me.StileRetino(ind)
        ' Same rules as for tratto styles: False with nothing changed when only one retino style
        ' remains or it is protected.
        If m_sre.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_sre.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_sre.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileRetino(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_sreatt Then
            ' Shifts the active index as for tratto styles, so it keeps pointing at the same
            ' retino style.
            If m_sreatt > 0 Then
                m_sreatt = m_sreatt - 1
            Else
                m_sreatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile retino con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileRetino(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileRetino
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileRetino(Me.StileRetino(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile testo all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileTesto(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileTesto
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileTesto = Me.StileTesto(ind)
        ' False with nothing changed when only one testo style remains or it is protected.
        If m_ste.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_ste.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_ste.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileTesto(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_steatt Then
            ' Shifts the active index as for tratto styles.
            If m_steatt > 0 Then
                m_steatt = m_steatt - 1
            Else
                m_steatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile testo con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileTesto(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileTesto
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileTesto(Me.StileTesto(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile quota all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileQuota(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileQuota
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileQuota = Me.StileQuota(ind)
        ' False with nothing changed when only one quota style remains or it is protected.
        If m_squ.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_squ.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_squ.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileQuota(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_squatt Then
            ' Shifts the active index as for tratto styles.
            If m_squatt > 0 Then
                m_squatt = m_squatt - 1
            Else
                m_squatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile quota con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileQuota(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileQuota
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileQuota(Me.StileQuota(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile quota connessa all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileQuotaConnessa(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileQuotaConnessa
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileQuotaConnessa = Me.StileQuotaConnessa(ind)
        ' False with nothing changed when only one quota connessa style remains or it is
        ' protected.
        If m_sqc.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_sqc.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_sqc.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileQuotaConnessa(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_sqcatt Then
            ' Shifts the active index as for tratto styles.
            If m_sqcatt > 0 Then
                m_sqcatt = m_sqcatt - 1
            Else
                m_sqcatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile quota connessa con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileQuotaConnessa(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileQuotaConnessa
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileQuotaConnessa(Me.StileQuotaConnessa(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile vettore all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileVettore(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileVettore
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileVettore = Me.StileVettore(ind)
        ' False with nothing changed when only one vettore style remains or it is protected.
        If m_sve.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_sve.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_sve.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileVettore(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_sveatt Then
            ' Shifts the active index as for tratto styles.
            If m_sveatt > 0 Then
                m_sveatt = m_sveatt - 1
            Else
                m_sveatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile vettore con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileVettore(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileVettore
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileVettore(Me.StileVettore(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile scala graduata all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileScalaGraduata(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileScalaGraduata
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileScalaGraduata = Me.StileScalaGraduata(ind)
        ' False with nothing changed when only one scala graduata style remains or it is
        ' protected.
        If m_ssg.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_ssg.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_ssg.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileScalaGraduata(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_ssgatt Then
            ' Shifts the active index as for tratto styles.
            If m_ssgatt > 0 Then
                m_ssgatt = m_ssgatt - 1
            Else
                m_ssgatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile scala graduata con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileScalaGraduata(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileScalaGraduata
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileScalaGraduata(Me.StileScalaGraduata(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile immagine all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileImmagine(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileImmagine
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileImmagine = Me.StileImmagine(ind)
        ' False with nothing changed when only one immagine style remains or it is protected.
        If m_sim.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_sim.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_sim.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileImmagine(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_simatt Then
            ' Shifts the active index as for tratto styles.
            If m_simatt > 0 Then
                m_simatt = m_simatt - 1
            Else
                m_simatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile immagine con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileImmagine(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileImmagine
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileImmagine(Me.StileImmagine(nome).Indice)
    End Function
    ''' <summary>
    ''' Elimina lo stile maglia all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile da eliminare.</param>
    Friend Function EliminaStileMaglia(ByVal ind As Integer) As Boolean Implements ICadStili.EliminaStileMaglia
        Dim i As Integer
        'controllo se lo stile non è protetto
        Dim s As CadStileMaglia = Me.StileMaglia(ind)
        ' False with nothing changed when only one maglia style remains or it is protected.
        If m_sma.Count <= 1 OrElse s.Protetto Then Return False
        'elimino
        m_sma.RemoveAt(ind)
        RemoveHandler s.StileCambiato, AddressOf AscoltaStileCambiato
        'aggiorno gli indici
        For i = 0 To m_sma.Count - 1
            ' Renumbers the styles left after the removed one. The removed style keeps its old
            ' index, which the event reports.
            StileMaglia(i).StileIndice = i
        Next i
        'se eliminato l'indice attivo o uno precedente gestisco
        If ind <= m_smaatt Then
            ' Shifts the active index as for tratto styles.
            If m_smaatt > 0 Then
                m_smaatt = m_smaatt - 1
            Else
                m_smaatt = 0
            End If
        End If

        'segnalo evento di stile eliminato
        SegnalaStileEliminato(s.StileTipo, s.StileIndice)

        Return True
    End Function
    ''' <summary>
    ''' Elimina lo stile maglia con il nome specificato.
    ''' </summary>
    ''' <param name="nome">Nome dello stile da eliminare.</param>
    Public Function EliminaStileMaglia(ByVal nome As String) As Boolean Implements ICadStili.EliminaStileMaglia
        ' An unknown name throws NullReferenceException before anything is removed.
        Return EliminaStileMaglia(Me.StileMaglia(nome).Indice)
    End Function
#End Region

#Region "Rinomina"
    ''' <summary>
    ''' Rinomina lo stile tratteggio all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileTratto(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileTratto

        Dim st As CadStileTratto = Me.StileTratto(ind)
        ' Renaming to the current name returns at once. Otherwise the duplicate check below would
        ' find this same style and throw.
        If st.StileNome = nome Then Exit Sub
        ' Names stay unique per type: a name held by any other tratto style throws, and the style
        ' keeps its old name.
        If ContieneStileTratto(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        st.StileNome() = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile retino all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileRetino(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileRetino

        Dim sr As CadStileRetino = Me.StileRetino(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If sr.StileNome = nome Then Exit Sub
        If ContieneStileRetino(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        sr.StileNome() = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile testo all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileTesto(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileTesto

        Dim st As CadStileTesto = Me.StileTesto(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If st.StileNome = nome Then Exit Sub
        If ContieneStileTesto(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        st.StileNome() = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile quota all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileQuota(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileQuota

        Dim sq As CadStileQuota = Me.StileQuota(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If sq.StileNome = nome Then Exit Sub
        If ContieneStileQuota(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        sq.StileNome = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile quota connessa all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileQuotaConnessa(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileQuotaConnessa

        Dim sqc As CadStileQuotaConnessa = Me.StileQuotaConnessa(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If sqc.StileNome = nome Then Exit Sub
        If ContieneStileQuotaConnessa(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        sqc.StileNome = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile vettore all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileVettore(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileVettore

        Dim sv As CadStileVettore = Me.StileVettore(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If sv.StileNome = nome Then Exit Sub
        If ContieneStileVettore(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        sv.StileNome = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile scala graduata all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileScalaGraduata(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileScalaGraduata

        Dim ssg As CadStileScalaGraduata = Me.StileScalaGraduata(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If ssg.StileNome = nome Then Exit Sub
        If ContieneStileScalaGraduata(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        ssg.StileNome = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile immagine all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileImmagine(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileImmagine

        Dim si As CadStileImmagine = Me.StileImmagine(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If si.StileNome = nome Then Exit Sub
        If ContieneStileImmagine(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        si.StileNome = nome
    End Sub
    ''' <summary>
    ''' Rinomina lo stile maglia all'indice specificato.
    ''' </summary>
    ''' <param name="ind">Indice dello stile.</param>
    ''' <param name="nome">Nuovo nome.</param>
    Public Sub RinominaStileMaglia(ByVal ind As Integer, ByVal nome As String) Implements ICadStili.RinominaStileMaglia

        Dim sm As CadStileMaglia = Me.StileMaglia(ind)
        ' Renaming to the current name returns before the duplicate check, which would otherwise
        ' find this style and throw.
        If sm.StileNome = nome Then Exit Sub
        If ContieneStileMaglia(nome) Then
            Throw New ErrDatoInadattoException("Nome già utilizzato da un altro stile.")
        End If
        sm.StileNome = nome
    End Sub
#End Region

    ''' <summary>
    ''' Svuota la collezione degli stili.
    ''' </summary>
    Friend Sub Svuota() Implements ICadStili.Svuota
        ' Active indices go back to 0, which after the reset is "Predefinito" for every type.
        m_stratt = 0 : m_sreatt = 0 : m_steatt = 0 : m_squatt = 0 : m_sqcatt = 0
        m_sveatt = 0 : m_ssgatt = 0 : m_simatt = 0 : m_smaatt = 0
        ' Unsubscribe before Clear. After Clear the old styles can no longer be reached here, and
        ' any still referenced elsewhere would keep raising StileModificato into this container.
        ScollegaEventi(Me) ' disconnetto gli eventi
        m_str.Clear() : m_sre.Clear() : m_ste.Clear() : m_squ.Clear() : m_sqc.Clear()
        m_sve.Clear() : m_ssg.Clear() : m_sim.Clear() : m_sma.Clear()
        ' Each list ends with its two predefined styles, so a reset never leaves a list empty.
        AggiungiStiliPredefiniti()
        ' Subscribes the freshly created defaults; AggiungiStiliPredefiniti adds no handler
        ' itself.
        CollegaEventi() 'ricollego gli eventi
        ' A reset raises only this one event, not a StileEliminato or StileAggiunto for each style
        ' removed or added.
        SegnalaStiliResettati()
        MyBase.Finalize()
    End Sub
#End Region

#Region "Clone"
    ''' <summary>
    ''' Crea una copia della collezione degli stili.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Crea una copia della collezione degli stili.
    ''' </summary>
    Friend Function Clone() As CadInsStili
        ' MemberwiseClone copies the nine active indices. Each list is then replaced by a new one
        ' holding cloned styles, so adding, removing or editing styles in the copy leaves this
        ' instance's lists alone.
        Dim ns As CadInsStili = CType(MyBase.MemberwiseClone(), CadInsStili)
        'stili tratteggio
        ns.m_str = New List(Of CadStileTratto)
        ' Order is kept, so each cloned style sits at the same position and the copied active
        ' indices point at the matching styles.
        For Each t As CadStileTratto In m_str
            ns.m_str.Add(CType(t.Clone(), CadStileTratto))
        Next t
        'stili retino
        ns.m_sre = New List(Of CadStileRetino)
        For Each r As CadStileRetino In m_sre
            ns.m_sre.Add(CType(r.Clone(), CadStileRetino))
        Next r
        'stili testo
        ns.m_ste = New List(Of CadStileTesto)
        For Each t As CadStileTesto In m_ste
            ns.m_ste.Add(CType(t.Clone(), CadStileTesto))
        Next t
        'stili quota
        ns.m_squ = New List(Of CadStileQuota)
        For Each q As CadStileQuota In m_squ
            ns.m_squ.Add(CType(q.Clone(), CadStileQuota))
        Next q
        'stili quota connessa
        ns.m_sqc = New List(Of CadStileQuotaConnessa)
        For Each qc As CadStileQuotaConnessa In m_sqc
            ns.m_sqc.Add(CType(qc.Clone(), CadStileQuotaConnessa))
        Next qc
        'stili vettore
        ns.m_sve = New List(Of CadStileVettore)
        For Each v As CadStileVettore In m_sve
            ns.m_sve.Add(CType(v.Clone(), CadStileVettore))
        Next v
        'stili scala graduata
        ns.m_ssg = New List(Of CadStileScalaGraduata)
        For Each sg As CadStileScalaGraduata In m_ssg
            ns.m_ssg.Add(CType(sg.Clone(), CadStileScalaGraduata))
        Next sg
        'stili immagine
        ns.m_sim = New List(Of CadStileImmagine)
        For Each im As CadStileImmagine In m_sim
            ns.m_sim.Add(CType(im.Clone(), CadStileImmagine))
        Next im
        'stili maglia
        ns.m_sma = New List(Of CadStileMaglia)
        For Each ma As CadStileMaglia In m_sma
            ns.m_sma.Add(CType(ma.Clone(), CadStileMaglia))
        Next ma

        'la copia parte senza registrati, i suoi stili non avvisano l'originale e ascolta i propri stili
        ns.StileModificatoEvent = Nothing
        ns.StileEliminatoEvent = Nothing
        ns.StileAggiuntoEvent = Nothing
        ns.StiliResettatiEvent = Nothing
        ns.ScollegaEventi(Me)
        ns.CollegaEventi()

        Return ns
    End Function
#End Region

End Class
