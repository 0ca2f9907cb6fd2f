Imports System.Math

Partial Public Module Geo

#Region "Enumerazioni"

#Region "Metodi di calcolo generici"

    ''' <summary>
    ''' Indicazione di uso.
    ''' </summary>
    <Serializable()> _
  Public Enum MCalIndicazione
      ''' <summary>
      ''' With no explicit values, NonIndicato is 0 and the default, then Cautela is 1 and Indicato
      ''' is 2.
      ''' </summary>
      NonIndicato
      Cautela
      Indicato
    End Enum

#End Region

#Region "Calcolo del coefficiente di spinta della terra a riposo."

    ''' <summary>
    ''' Metodi di calcolo del coefficiente di spinta della terra a riposo.
    ''' </summary>
    <Serializable()> _
  Public Enum MCalK0
      ''' <summary>
      ''' Zero, the default, is Utente and not one of the named methods.
      ''' </summary>
      Utente = 0
      ''' <summary>
      ''' Jaky.
      ''' </summary>
      Jaky = 1
      ''' <summary>
      ''' Massarsch et al.
      ''' </summary>
      Massarsch = 2
    End Enum

#End Region

#Region "Calcolo del modulo edometrico M"

    ''' <summary>
    ''' Metodi di calcolo del modulo edometrico.
    ''' </summary>
    <Serializable()> _
  Public Enum MCalMv
      Utente = 0
      Rapporti = 1
      Indici = 2
    End Enum

#End Region

#Region "Pali"

#Region "Metodi di calcolo"
    ''' <summary>
    ''' Metodi di calcolo della resistenza offerta per scavo iniziale.
    ''' </summary>
    <Serializable()> _
    Public Enum MCalPaloRa
      ''' <summary>
      ''' Zero, the default, is Disattiva. Assegnato is 1 in every pile method list.
      ''' </summary>
      Disattiva = 0
      Assegnato = 1
      MeyerhofAdams = 2
      GhalyClemence = 3
    End Enum

    ''' <summary>
    ''' Metodi di calcolo della tensione resistente tangenziale dei pali soggetti a tiro.
    ''' </summary>
    <Serializable()> _
    Public Enum MCalPaloTr
      Disattiva = 0
      Assegnato = 1
      ''' <summary>
      ''' coesivo.
      ''' </summary>
      Coesivo = 2
      ''' <summary>
      ''' BrinchHansen.
      ''' </summary>
      BrinchHansen = 3
      ''' <summary>
      ''' Broms.
      ''' </summary>
      Broms = 4
    End Enum
    ''' <summary>
    ''' Metodi di calcolo dell Rs
    ''' </summary>
    <Serializable()> _
    Public Enum MCalPaloQs
      Disattiva = 0
      Assegnato = 1
      Generale = 2
      Kulhavy = 3
      Meyerhof = 4
      DeBeer = 5
      Reese = 6
      ''' <summary>
      ''' Qs and Qb share some names with different numbers. For example, ReeseONeill is 7 here and
      ''' 6 in MCalPaloQb, and AGI is 12 here and 9 there. Map between them by name, never by cast.
      ''' </summary>
      ReeseONeill = 7
      Meardi = 8
      MetodoAlfa = 9
      MetodoBeta = 10
      BustamanteDoix = 11
      AGI = 12
      Roccia = 13
      Avvitato = 14
      BustamanteGianeselli = 15
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della Resistenza alla punta
    ''' </summary>
    <Serializable()> _
    Public Enum MCalPaloQb
      Disattiva = 0
      Assegnato = 1
      Vesic = 2
      ProvaSPT = 3
      ProvaCPT = 4
      JamiolkowskiLancellotta = 5
      ReeseONeill = 6
      Berezantzev = 7
      Coesivo = 8
      AGI = 9
      Roccia = 10
      Avvitato = 11
    End Enum
    ''' <summary>
    ''' Metodi di calcolo della costante di sottofondo laterale.
    ''' </summary>
    <Serializable()> _
    Public Enum MCalPaloKs
      Disattiva = 0
      Assegnato = 1
      Lineare = 2
      PalmerThompson = 3
    End Enum
    ''' <summary>
    ''' Metodo di calcolo dell' azione laterale cinematica indotta dal suolo in espansione.
    ''' </summary>
    <Serializable()> _
    Public Enum MCalPaloIntCinematica
      ''' <summary>
      ''' Zero, the default, applies no kinematic action.
      ''' </summary>
      Nessuno = 0
      Nikolaou = 1
    End Enum

#End Region

#End Region

#Region "Ancoraggi"

#Region "Stabilità del muro"

    <Serializable()> _
    Public Enum MCalPendioEquLimite
      ''' <summary>
      ''' With no explicit values, Nessuno is 0 and the default.
      ''' </summary>
      Nessuno
      Fellenius
      BishopSemplificato
    End Enum


#End Region

#End Region

#End Region


End Module
