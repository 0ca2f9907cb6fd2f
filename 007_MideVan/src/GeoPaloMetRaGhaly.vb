' Computes the resistance of a pile's anchor enlargement (allargamento anulare) by the Ghaly
' method and writes its explanation into report paragraphs. Three mode/value pairs choose whether
' relative density, shear resistance angle and unit weight come from the soil layer or from a
' single value fixed by the user. The public CalcolaRaat runs the base class's three direct steps
' in order, and the protected CalcolaRaat fills dp.Portate.RaatDati with one resistance per
' characteristic-value index. Controlla validates the assigned values, while Clone, Equals and the
' XML pair copy, compare and persist the same six fields.
Imports System.Xml

''' <summary>
''' Metodo di calcolo per la valutazione della Portata Limite di un palo secondo il metodo Ghaly
''' </summary>
''' <remarks></remarks>
<System.Serializable()> _
Public NotInheritable Class GeoPaloMetRaGhaly
  Inherits GeoPaloMetRa

#Region "Costanti"
  ''' <summary>
  ''' Tipo di addensamento del terreno da assegnare al metodo
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()> _
  Public Enum MetodoDr
    ''' <summary>
    ''' Valore assegnato dall'utente, sara' lo stesso per tutti gli strati 
    ''' </summary>
    ''' <remarks></remarks>
    Assegnato = 0
    ''' <summary>
    ''' Il tipo di terreno e' ricavato ad ogni strato di terreno
    ''' </summary>
    ''' <remarks></remarks>
    DaTerreno = 1
  End Enum
  ''' <summary>
  ''' Valore dell'angolo di resistenza a taglio da assegnare al metodo di calcolo 
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()> _
  Public Enum MetodoFi
    ''' <summary>
    ''' Valore assegnato dall'utente, sara' lo stesso per tutti gli strati 
    ''' </summary>
    ''' <remarks></remarks>
    Assegnato = 0
    ''' <summary>
    ''' Il Valore e' ricavato ad ogni strato di terreno interessato dalla punta
    ''' </summary>
    ''' <remarks></remarks>
    DaTerreno = 1
  End Enum
  ''' <summary>
  ''' Valore del peso di volume da assegnare al metodo
  ''' </summary>
  ''' <remarks></remarks>
  <Serializable()> _
  Public Enum MetodoGd
    ''' <summary>
    ''' Valore assegnato dall'utente, sara' lo stesso per tutti gli strati 
    ''' </summary>
    ''' <remarks></remarks>
    Assegnato = 0
    ''' <summary>
    ''' Il Valore e' ricavato ad ogni strato di terreno interessato dalla punta
    ''' </summary>
    ''' <remarks></remarks>
    DaTerreno = 1
  End Enum
#End Region

#Region "Generale"

  ''' <summary>
  ''' Shared name used by Nome(ns) and Descrizione(ino) and by the report headings added in
  ''' Indicato.
  ''' </summary>
  Public Overloads Shared Function Nome() As String
    Return "Ghaly"
  End Function

  Public Overloads Shared Function Descrizione() As String
    Descrizione = "Questo metodo e' applicabile a terreni non coesivi, la resistenza " & _
      "dell'ancoraggio è valutata in funzione di diversi fattori " & _
      "dipendenti dall'angolo di resistenza a taglio fi."
  End Function

  ''' <summary>
  ''' Writes the descriptive paragraph, with the angle and stress symbols inserted as separate runs
  ''' in Greek characters or superscript, and then appends the two formula paragraphs built by
  ''' RelFormula.
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    Dim p As RelEParagrafo
    p = New RelEParagrafo(rl)
    p.Inserisci("La resistenza dell'ancoraggio è valutata in termini di tensioni efficaci, " & _
      "con riferimento alle condizioni drenate. Il suo valore dipende dall'angolo di " & _
      "resistenza a taglio ")
    p.Inserisci("j", RelStileTes.RelCarTipo.Greco)
    p.Inserisci(" (da cui si ricavano diversi fattori)")
    p.Inserisci(" dall'approfondimento H,")
    p.Inserisci(" dalla tensione verticale efficace ")
    p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
    p.Inserisci("'")
    p.Inserisci("v", RelStileTes.RelPosTesto.Apice)
    p.Inserisci(" oltre che dall'area netta della piastra di ancoraggio. ")
    p.Inserisci("Questo metodo e' applicabile a terreni non coesivi.")
    '
    RelFormula(rl)
  End Sub

  ''' <summary>
  ''' Builds two paragraphs, one for the shallow anchor and one for the deep anchor. Each is made of
  ''' RelTesto runs, so every symbol, exponent and superscript index can carry its own style. Each
  ''' styled run calls StileCrea before its Stile is set. Each paragraph is added to rl only after
  ''' all of its runs are in place.
  ''' </summary>
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim p As RelEParagrafo
    Dim t As RelTesto
    p = New RelEParagrafo
    '
    t = New RelTesto
    t.Stringa = "R"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "a"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " = "
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "g"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " H"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "3"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " FW"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "ss"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " + "
    p.Inserisci(t)
    '
    t = New RelTesto
    t.Stringa = "g"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " H"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "3"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " FF"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "ss"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    '
    t = New RelTesto
    t.Stringa = " (ancoraggio superficiale)"
    p.Inserisci(t)
    rl.Aggiungi(p)
    '
    p = New RelEParagrafo
    '
    t = New RelTesto
    t.Stringa = "R"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "a"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " = "
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "g"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " h"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "3"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " FW"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "ds"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " + "
    p.Inserisci(t)
    '
    t = New RelTesto
    t.Stringa = "g"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " h"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "3"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " FF"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "ds"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    '
    t = New RelTesto
    t.Stringa = " + "
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "g p"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " Rt"
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = "2"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto
    t.Stringa = " (H - h)"
    p.Inserisci(t)
    '
    t = New RelTesto
    t.Stringa = " (ancoraggio profondo)"
    p.Inserisci(t)
    rl.Aggiungi(p)
  End Sub

  ''' <summary>
  ''' Only the soil category decides the result: coarse-grained soils are Indicato and every other
  ''' category is NonIndicato. The execution mode ms is not read.
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
      Return Geo.MCalIndicazione.Indicato
    End If
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Rock classes are never indicated, whatever the execution mode.
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.NonIndicato
  End Function

#End Region

#Region "Dati"

  ''' <summary>
  ''' Each Metodo* field selects whether its paired value field is used. The paired value counts
  ''' only when the mode is Assegnato; with DaTerreno it is taken from the layer at calculation
  ''' time.
  ''' </summary>
  Private m_tdr As MetodoDr
  Private m_dr0 As Geo.DrAddensamento
  Private m_tfi As MetodoFi
  Private m_fi0 As Double
  Private m_tgd As MetodoGd
  Private m_gd0 As Double

  ''' <summary>
  ''' These defaults match those restored by Imposta: every quantity comes from the soil, and the
  ''' fallbacks are Medio, 30 and 0.0018.
  ''' </summary>
  Public Sub New()
    Me.New(MetodoDr.DaTerreno, Geo.DrAddensamento.Medio, MetodoFi.DaTerreno, 30.0, MetodoGd.DaTerreno, 0.0018)
  End Sub

  Public Sub New(ByVal tdr As MetodoDr, ByVal dr0 As Geo.DrAddensamento, _
                 ByVal tfi As MetodoFi, ByVal fi0 As Double, _
                 ByVal tgd As MetodoGd, ByVal gd0 As Double)
    m_tdr = tdr
    m_dr0 = dr0
    m_tfi = tfi
    m_fi0 = fi0
    m_tgd = tgd
    m_gd0 = gd0
  End Sub

  ''' <summary>
  ''' Copy constructor used by Clone; base fields are copied by the base constructor, then the six
  ''' Ghaly settings.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloMetRaGhaly)
    MyBase.New(m)
    m_tdr = m.m_tdr
    m_dr0 = m.m_dr0
    m_tfi = m.m_tfi
    m_fi0 = m.m_fi0
    m_tgd = m.m_tgd
    m_gd0 = m.m_gd0
  End Sub

  ''' <summary>
  ''' Metodo di calcolo della compattezza del terreno
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetDr() As MetodoDr
    Get
      Return m_tdr
    End Get
    Set(ByVal value As MetodoDr)
      m_tdr = value
    End Set
  End Property

  ''' <summary>
  ''' Valore assegnato della compattezza del terreno
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetDr0Addensamento() As Geo.DrAddensamento
    Get
      Return m_dr0
    End Get
    Set(ByVal value As Geo.DrAddensamento)
      m_dr0 = value
    End Set
  End Property

  ''' <summary>
  ''' Metodo di calcolo dell'angolo di resistenza a taglio del terreno
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetFi() As MetodoFi
    Get
      Return m_tfi
    End Get
    Set(ByVal value As MetodoFi)
      m_tfi = value
    End Set
  End Property

  ''' <summary>
  ''' Valore di assegnazione dell'angolo di resistenza a taglio del terreno 
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetFi0Fi() As Double
    Get
      Return m_fi0
    End Get
    Set(ByVal value As Double)
      m_fi0 = value
    End Set
  End Property

  ''' <summary>
  ''' Metodo di calcolo del peso di volume del terreno
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetGd() As MetodoGd
    Get
      Return m_tgd
    End Get
    Set(ByVal value As MetodoGd)
      m_tgd = value
    End Set
  End Property

  ''' <summary>
  ''' Valore di assegnazione del peso di volume del terreno 
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MetGd0Gd() As Double
    Get
      Return m_gd0
    End Get
    Set(ByVal value As Double)
      m_gd0 = value
    End Set
  End Property

#End Region

#Region "Calcoli"
  ''' <summary>
  ''' Works on one anchor iaat and result set ida, writing one resistance for each index up to
  ''' CuNumero. Results are zeroed first, so every early exit that returns True leaves a zero
  ''' resistance rather than stale values. False is returned only when ControllaDatiPerRaat rejects
  ''' the data.
  ''' </summary>
  Protected Overloads Overrides Function CalcolaRaat( _
        ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
        ByVal iaat As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim r As Double     'valore di portata fornita dal palo
    Dim di As Geo.DrAddensamento
    Dim fi() As Double
    Dim dfi As Double
    Dim gd As Double
    Dim prof As Double
    Dim ip As Integer
    Dim p As RelEParagrafo
    Dim p_err As RelEParagrafo

    Dim s As GeoTerreno
    Dim s2 As GeoTerreno
    Dim ic As Integer
    Dim t As UMis.OpzTesto
    Dim ica As Integer, iply As Integer
    '
    'azzeramento del risultato
    For iply = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
      dp.Portate.RaatDati(iaat, ida)(iply) = 0.0
    Next
    '
    If Not ControllaDatiPerRaat(dp, ida, iaat, 2, orel, eer) Then Return False
    ' An anchor whose bulb interferes with a lower one counts as zero resistance, which is still a
    ' successful calculation.
    If Not dp.RaatIs(iaat) Then
      If Not (orel Is Nothing) Then
        p = New RelEParagrafo(orel.Relazione)
        p.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If
    ' Liquefiable soil at the anchor's qc point likewise yields zero resistance and True.
    If Not dp.QcMedLiqOk(dp.RaatQcDistQt(iaat), dp.RaatQc(iaat)) Then
      If Not (orel Is Nothing) Then
        p_err = New RelEParagrafo(orel.Relazione)
        p_err.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If
    '
    'quota relativa
    prof = dp.RaatZ(iaat)
    '
    'addensamento suolo 
    di = m_dr0
    ' With DaTerreno the density class is derived from the Dr of the layer at the anchor's qc
    ' point, replacing the assigned m_dr0.
    If m_tdr = MetodoDr.DaTerreno Then
      s = dp.QcStrato(dp.RaatQc(iaat))
      di = Geo.AddensamentoDaDr(s.Dr)
    End If
    '
    'peso di volume
    gd = m_gd0
    ' The unit weight follows the same rule and reads Gd from the same layer.
    If m_tgd = MetodoGd.DaTerreno Then
      s2 = dp.QcStrato(dp.RaatQc(iaat))
      gd = s2.Gd
    End If
    '
    'affondamento
    dfi = dp.PaTerZ0 - dp.QcZ(dp.RaatQc(iaat)).Coordinata
    dfi = System.Math.Max(dfi, 0.0)
    '
    'angolo di spinta
    ReDim fi(dp.Portate.RaatDati(iaat, ida).CuNumero - 1)
    For ip = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
      'valore caratteristico
      fi(ip) = dp.QcMedTerFi(dp.RaatQcDistQt(iaat), dp.RaatQc(iaat), ip)
      'valore assegnato
      If m_tfi = MetodoFi.Assegnato Then
        fi(ip) = m_fi0
      End If
      'ridotto per il fattore di sicurezza
      If fsic.UsaFsTerreno Then
        fi(ip) = fsic.FsTerreno.FiCorretto(fi(ip))
      End If
      '
      'calcolo portata
      r = Geo.GhalyRa(dfi, dp.RaatDe(iaat), fi(ip), gd, di)
      ' The resistance is rescaled by the ratio of the net base area to AreaCerchio of the
      ' diameter. For example, a base area equal to half of that circle area halves r. The ratio
      ' is applied only when both values are positive, which also avoids dividing by a zero area.
      If dp.RaatDe(iaat) > 0 AndAlso dp.RaatAb(iaat) > 0 Then
        'portata/area base
        r = r * dp.RaatAb(iaat) / G2d.AreaCerchio(dp.RaatDe(iaat))
      End If
      '
      'risultati
      dp.Portate.RaatDati(iaat, ida)(ip) = r
    Next
    '
    If Not (orel Is Nothing) Then
      t = UMis.OpzTesto.Predefinito
      p = New RelEParagrafo(orel.Relazione)
      p.Inserisci("L'allargamento anulare si trova alla quota z")
      p.Inserisci("b", RelStileTes.RelPosTesto.Apice)
      p.Inserisci(" = ")
      p.Inserisci(prof, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, t)
      p.Inserisci(", ed ha un diametro D = ")
      p.Inserisci(dp.RaatDe(iaat), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, t)
      p.Inserisci(". ")
      p.Inserisci("La profondità di infissione H è ")
      p.Inserisci(dfi, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, t)
      p.Inserisci(", il peso di volume del terreno è ")
      p.Inserisci(gd, UMisConvenzioni.Tipologia.PesiDiVolume, orel.UMConvenzioni, t)
      p.Inserisci(".")
      ' With a single index the report shows one angle and one force, each with its unit. With
      ' several indices it lists the bare numbers and prints the unit symbol once. The superscript
      ' ,d marks a design angle reduced by the safety factor, and ,k marks a characteristic one.
      If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then
        p.Inserisci("Il valore di ")
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco) : p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci(",d", RelStileTes.RelPosTesto.Apice)
        Else
          p.Inserisci(",k", RelStileTes.RelPosTesto.Apice)
        End If
        p.Inserisci(" è ")
        p.Inserisci(fi(0), UMisGrandezza.AngoloPiano, orel.UMSistema, t)
        p.Inserisci(". Il valore della resistenza dell'ancoraggio calcolata è pari a ")
        p.Inserisci(dp.Portate.RaatDati(iaat, ida)(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, t)
        p.Inserisci(".")
      Else
        p.Inserisci(String.Format("I {0} valori di ", dp.Portate.RaatDati(iaat, ida).CuNumero))
        p.Inserisci("j", RelStileTes.RelCarTipo.Greco) : p.Inserisci("'")
        If fsic.UsaFsTerreno Then
          p.Inserisci(",d", RelStileTes.RelPosTesto.Apice)
        Else
          p.Inserisci(",k", RelStileTes.RelPosTesto.Apice)
        End If
        p.Inserisci(" sono ")
        For ica = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
          If ica > 0 Then p.Inserisci(", ")
          p.Inserisci(fi(ica), UMisGrandezza.AngoloPiano, orel.UMSistema, t.OpzioniNumero)
        Next ica
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Angolo, orel.UMConvenzioni, t.OpzioniSimbolo)
        p.Inserisci(".")
        'valori resistenza ancoraggio calcolati
        p = New RelEParagrafo(orel.Relazione)
        p.Inserisci("I valori di resistenza dell'ancoraggio calcolati sono: ")
        For ic = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
          If ic > 0 Then p.Inserisci(", ")
          p.Inserisci(dp.Portate.RaatDati(iaat, ida)(ic), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, t.OpzioniNumero)
        Next
        p.Inserisci(" ")
        p.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, t.OpzioniSimbolo)
        p.Inserisci(".")
      End If
    End If
    '
    Return True
  End Function

  ''' <summary>
  ''' Runs the three base direct steps in sequence, and stops with False as soon as one fails. The
  ''' first step gets 0 when the unit weight is assigned and 1 otherwise, and returns an index,
  ''' where a negative value means failure. That index is then passed to steps 2 and 3.
  ''' </summary>
  Public Overloads Overrides Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim idrag As Integer

    If m_tgd = MetodoGd.Assegnato Then
      idrag = CalcolaRaatDiretto1(dp, iaat, Geo.MCalPaloRa.Disattiva, 0, fsic, orel, eer)
    Else
      idrag = CalcolaRaatDiretto1(dp, iaat, Geo.MCalPaloRa.Disattiva, 1, fsic, orel, eer)
    End If
    If idrag < 0 Then Return False
    '
    If Not CalcolaRaatDiretto2(dp, iaat, idrag, fsic, orel, eer) Then Return False
    If Not CalcolaRaatDiretto3(dp, iaat, idrag, fsic, orel, eer) Then Return False
    '
    Return True
  End Function

  ''' <summary>
  ''' Writes the method name to the report, then rejects a missing layer or a non-soil layer with a
  ''' message before any class check. Otherwise the result comes from the shared Indicato and is
  ''' reported. When cdd is True, a layer without any friction angle values overrides that result
  ''' with NonIndicato.
  ''' </summary>
  Public Overloads Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    Dim st As GeoTerreno

    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)
    st = dp.StTerreno(ist)
    If st Is Nothing Then
      ' The layer number shown to the user is ist + 1, since ist is zero-based.
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    ElseIf st.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    Indicato = Indicato(dp.Palo.Tipo, st.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(Indicato, rl)
    '
    If cdd AndAlso st.FiNumero <= 0 Then
      GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
  End Function

  ''' <summary>
  ''' Resets all six settings to the constructor defaults; dp, ist and liv are not read.
  ''' </summary>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    m_tdr = MetodoDr.DaTerreno
    m_dr0 = Geo.DrAddensamento.Medio
    m_tfi = MetodoFi.DaTerreno
    m_fi0 = 30.0
    m_tgd = MetodoGd.DaTerreno
    m_gd0 = 0.0018
  End Sub

  ''' <summary>
  ''' ns True gives the bare name; False gives the quoted sentence form, for example: Metodo
  ''' "Ghaly".
  ''' </summary>
  Public Overloads Overrides Function Nome(ByVal ns As Boolean) As String
    If ns Then
      Return Nome()
    Else : Return String.Format("Metodo ""{0}"".", Nome())
    End If
  End Function

  ''' <summary>
  ''' ino True prefixes the name followed by ". " to the shared description.
  ''' </summary>
  Public Overloads Overrides Function Descrizione(ByVal ino As Boolean) As String
    If ino Then
      Return Nome() & ". " & Descrizione()
    Else
      Return Descrizione()
    End If
  End Function

  ''' <summary>
  ''' Returns the number of errors this call added, measured as the difference of NumeroErrori
  ''' before and after. Zero means the settings passed. Values that are not in use are not checked,
  ''' because each check runs only for Assegnato modes.
  ''' </summary>
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    Dim n0 As Integer

    n0 = aee.NumeroErrori

    If m_tfi = MetodoFi.Assegnato Then
      ' An assigned angle below 30, where Ghaly's charts give no resistance, is reported as
      ' an error. The default of 30 is accepted.
      If m_fi0 < 30 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Angolo di resistenza al taglio del terreno troppo basso", Nothing, aee)
    End If

    If m_tgd = MetodoGd.Assegnato Then
      ' An assigned unit weight must be strictly positive; zero is rejected along with negative
      ' values.
      If m_gd0 <= 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Peso di volume del terreno non valido", Nothing, aee)
    End If

    Return aee.NumeroErrori - n0
  End Function

  Public Overrides Function Clone() As GeoPaloMetRa
    Return New GeoPaloMetRaGhaly(Me)
  End Function

#End Region

#Region "Equals"

  ''' <summary>
  ''' The base comparison runs first, then the type check, then the six fields. The doubles fi0 and
  ''' gd0 are compared exactly, so values that differ only by rounding are not equal.
  ''' </summary>
  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim m As GeoPaloMetRaGhaly

    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoPaloMetRaGhaly Then Return False
    '
    m = DirectCast(obj, GeoPaloMetRaGhaly)
    'campi
    If m_tdr <> m.m_tdr Then Return False
    If m_dr0 <> m.m_dr0 Then Return False
    If m_tfi <> m.m_tfi Then Return False
    If m_fi0 <> m.m_fi0 Then Return False
    If m_tgd <> m.m_tgd Then Return False
    If m_gd0 <> m.m_gd0 Then Return False
    '
    Return True
  End Function

  ''' <summary>
  ''' A Nothing left operand equals only a Nothing right operand, so &lt;&gt; gives False when
  ''' both are Nothing.
  ''' </summary>
  Public Overloads Shared Operator =(ByVal a As GeoPaloMetRaGhaly, ByVal b As GeoPaloMetRaGhaly) As Boolean
    If a Is Nothing Then Return b Is Nothing
    ' A non-Nothing left operand with a Nothing right operand gives False, because Equals rejects
    ' Nothing.
    Return a.Equals(b)
  End Operator

  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetRaGhaly, ByVal b As GeoPaloMetRaGhaly) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region "Xml"
  ''' <summary>
  ''' Writes versione as the first attribute, because ConvertiDaXml requires it in that position.
  ''' Enums are stored as integers, and doubles go through XmlConvert, so the text does not depend
  ''' on the current culture. The base class content is written as a child element before the
  ''' element is closed.
  ''' </summary>
  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("GeoPaloMetRaGhaly", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("tdr", ns_uri, XmlConvert.ToString(CInt(m_tdr)))
    wrt.WriteAttributeString("dr0", ns_uri, XmlConvert.ToString(CInt(m_dr0)))
    wrt.WriteAttributeString("tfi", ns_uri, XmlConvert.ToString(CInt(m_tfi)))
    wrt.WriteAttributeString("fi0", ns_uri, XmlConvert.ToString(m_fi0))
    wrt.WriteAttributeString("tgd", ns_uri, XmlConvert.ToString(CInt(m_tgd)))
    wrt.WriteAttributeString("gd0", ns_uri, XmlConvert.ToString(m_gd0))
    MyBase.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' The reader must be positioned on the GeoPaloMetRaGhaly element. Attributes after versione may
  ''' come in any order; unknown ones are ignored, and a missing one leaves the current field value
  ''' unchanged. Enum integers are cast without a range check.
  ''' </summary>
  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    Dim depth As Integer


    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetRaGhaly" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetRaGhaly", rdr.LocalName)
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetRaGhaly", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetRaGhaly", rdr.Value)
    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "tdr" : m_tdr = CType(XmlConvert.ToInt32(rdr.Value), MetodoDr)
        Case "dr0" : m_dr0 = CType(XmlConvert.ToInt32(rdr.Value), Geo.DrAddensamento)
        Case "tfi" : m_tfi = CType(XmlConvert.ToInt32(rdr.Value), MetodoFi)
        Case "fi0" : m_fi0 = XmlConvert.ToDouble(rdr.Value)
        Case "tgd" : m_tgd = CType(XmlConvert.ToInt32(rdr.Value), MetodoGd)
        Case "gd0" : m_gd0 = XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop
    ' The reader returns from the attributes to the element so that Depth and Read below start
    ' from the element itself.
    rdr.MoveToElement()
    '
    'elemento interno della classe base
    depth = rdr.Depth
    rdr.Read()
    ' If the element has no children, Read leaves the depth unchanged and nothing more is read.
    ' Otherwise non-element nodes such as whitespace are skipped until the base element is
    ' reached. If the element closes first, the method returns without calling the base reader.
    If rdr.Depth > depth Then
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= depth Then Return
      Loop
      MyBase.ConvertiDaXml(rdr, ns_uri)
      ' Moves the reader to the end of this element at the saved depth, so the caller continues
      ' after it.
      XmlConv.XmlEsciDaElemento(rdr, depth)
    End If
  End Sub
  ''' <summary>
  ''' An empty or Nothing prefix gives the bare name; for example the prefix "g" gives
  ''' "g:GeoPaloMetRaGhaly".
  ''' </summary>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetRaGhaly"
    Return ns_prefix & ":" & "GeoPaloMetRaGhaly"
  End Function

#End Region

End Class
