' Holds the input for the settlement analysis of foundations on granular soil: soil layers and
' water table, foundation, loads, options for three calculation methods, SPT and CPT sounding
' campaigns, allowed settlements and the kind of check to run. Public properties and methods
' forward each edit into one of these sub-objects and, only when something actually changes, call
' SegnalaModifica and then ControllaDatoInserito, both inherited from ModDati. EseguiControllo
' reports every out-of-range value to an error listener without stopping at the first one. Clone,
' Equals and the XML writer and reader all walk the same set of fields, and the reader expects the
' child elements in exactly the order the writer emits them. A few Friend helpers build rectangles
' and polygons around the foundation from its extent.
Imports MideVan.Geo
Imports System.Xml

''' <summary>
''' Dati di ingresso della modellazione del problema del cedimento fondazioni su terreni incoerenti.
''' </summary>
<Serializable()> Public NotInheritable Class ModCedoGranDati
  Inherits ModDati

  ''' <summary>
  ''' Flags enum, so the two checks can be combined: a value of 3 asks for both the immediate and
  ''' the long-term settlement check, and 0 asks for neither. It is saved to XML as its integer
  ''' value in the "tv" attribute.
  ''' </summary>
  <Serializable(), Flags()> Public Enum ModTipoVerifica
    Nessuna = 0
    CedimentoImmediato = 1
    CedimentoALungoTermine = 2
  End Enum

#Region " Interni "

  'Metodi usati.
  Private m_umbur As Boolean = True
  ''' <summary>
  ''' All three method flags start True, so a new data set runs every method. UsaMetodo changes one
  ''' flag at a time, UsaMetodoSolo leaves exactly one set, and NumeroMetodiAttivi counts them.
  ''' </summary>
  Private m_umsch As Boolean = True
  Private m_umber As Boolean = True

  'Stratigrafia del terreno.
  Private m_str As New GeoStrPiana2d()

  'Dati fondazione.
  Private m_fon As ModCedoGran.ModFondazione

  'Sollecitazioni agenti sulla fondazione.
  Private m_sol As ModCedoGran.ModSollecitazioni

  ''' <summary>
  ''' Per-method option objects, created in the constructor and edited through the MetBur*, MetSch*
  ''' and MetBer* properties. EseguiControllo checks the Burland-Burbidge and Schmertmann ones, and
  ''' the version 1 XML format carries no Berardi-Lancellotta block.
  ''' </summary>
  Private m_dbur As ModCedoGran.ModDatiBurlandBurbidge
  Private m_dsch As ModCedoGran.ModDatiSchmertmann
  Private m_dber As ModCedoGran.ModDatiBerardiLancellotta

  'Campagne di indagini su terreni incoerenti.
  Private m_spt As GeoProvaSPT
  ''' <summary>
  ''' Unlike the SPT campaign, this object is created only after the SPT soundings have been added
  ''' in the constructor.
  ''' </summary>
  Private m_cpt As GeoProvaCPT

  'Interpolazione dei dati prova.
  Private m_isn As Boolean

  'Cedimenti massimi ammissibili.
  Private m_cmai As Double 'cm
  ''' <summary>
  ''' Allowed settlements, 4 and 7 by default. StrCopiaDatiCtl also overwrites them from a
  ''' stratigraphy control, and the XML reader resets them to 4 and 7 before reading attributes.
  ''' </summary>
  Private m_cmal As Double 'cm

  'Tipo di verifica da svolgere.
  Private m_tv As ModTipoVerifica

  ''' <summary>
  ''' Builds a complete default model so that a new instance can be validated and computed at once.
  ''' StrImposta(2) and FalImposta(1) must run before Strato(0), Strato(1) and Falda(0) are used,
  ''' because they size the collections that those indexers read. Friend scope means only code in
  ''' this assembly creates instances.
  ''' </summary>
  Friend Sub New()

    'Definisce una stratigrafia piana semplificata con due strati.
    m_str.StrImposta(2)
    ' Depths decrease downwards. The first layer starts at 0 and the second at -150, so the sand
    ' occupies the top 150 and the gravel lies below it.
    m_str.StrZ0(0) = 0
    m_str.Strato(0).Terra.Tipo = TipoTerreno.Terreno
    m_str.Strato(0).Terra.ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
    m_str.Strato(0).Terra.Nome = "Sabbia"
    m_str.Strato(0).Terra.Gd = 0.00185
    m_str.Strato(0).Terra.Gt = 0.00195
    m_str.Strato(0).Terra.OCR = 1
    'Secondo strato.
    m_str.StrZ0(1) = -150
    m_str.Strato(1).Terra.Tipo = TipoTerreno.Terreno
    m_str.Strato(1).Terra.ClasseTerreno = GeoClasseTerreno.ClasseGhiaiaMedia
    m_str.Strato(1).Terra.Nome = "Ghiaia"
    m_str.Strato(1).Terra.Gd = 0.0021
    m_str.Strato(1).Terra.Gt = 0.0022
    m_str.Strato(1).Terra.OCR = 1
    m_str.HUltimo = 850
    'Definisce una falda disattivata.
    m_str.FalImposta(1)
    m_str.Falda(0).Attiva = False
    m_str.Falda(0).z0 = 0
    m_str.Falda(0).z1 = -1000.0

    ' These sub-objects are not created at their declarations, so they stay Nothing until this
    ' point. Every property, Clone and the XML code dereference them without a null check.
    m_fon = New ModCedoGran.ModFondazione()
    m_sol = New ModCedoGran.ModSollecitazioni()
    m_spt = New GeoProvaSPT()
    m_dbur = New ModCedoGran.ModDatiBurlandBurbidge()
    m_dsch = New ModCedoGran.ModDatiSchmertmann()
    m_dber = New ModCedoGran.ModDatiBerardiLancellotta()

    'Definisce i dati prova di sondaggio.
    Me.m_spt.AggiungiSondaggio(-100, 0, 5, 10)
    Me.m_spt.AggiungiSondaggio(-200, 0, 10, 10)
    Me.m_spt.AggiungiSondaggio(-300, 0, 10, 10)
    Me.m_spt.AggiungiSondaggio(-400, 0, 10, 15)
    Me.m_spt.AggiungiSondaggio(-500, 0, 15, 20)
    Me.m_spt.AggiungiSondaggio(-600, 0, 15, 20)
    Me.m_spt.AggiungiSondaggio(-700, 0, 20, 20)

    m_cpt = New GeoProvaCPT()

    'Definisce i dati prova di penetrazione.
    Me.m_cpt.AggiungiSondaggio(0, 0, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-50, 30, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-100, 40, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-150, 60, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-200, 80, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-250, 80, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-300, 80, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-350, 90, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-400, 104, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-450, 110, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-500, 140, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-550, 140, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-600, 140, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-650, 150, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-700, 150, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-750, 160, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-800, 160, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-850, 160, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-900, 160, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-950, 160, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-1000, 170, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-1100, 190, 0, 0, 0, 0)
    Me.m_cpt.AggiungiSondaggio(-1200, 190, 0, 0, 0, 0)

    ' These four values are also the fallbacks that ConvertiDerivataDaXml restores for cmai, cmal
    ' and tv before reading a file, except that the interpolation flag is not reset there.
    m_isn = False
    m_cmai = 4
    m_cmal = 7
    m_tv = ModTipoVerifica.Nessuna

  End Sub

  ''' <summary>
  ''' The Friend properties replace or expose whole sub-objects without calling SegnalaModifica or
  ''' ControllaDatoInserito. Callers that swap an object through them must trigger notification and
  ''' validation themselves if these are needed.
  ''' </summary>
  Friend Property Stratigrafia() As GeoStrPiana2d
    Get
      Return Me.m_str
    End Get
    Set(ByVal Value As GeoStrPiana2d)
      Me.m_str = Value
    End Set
  End Property

  Friend Property Fondazione() As ModCedoGran.ModFondazione
    Get
      Return Me.m_fon
    End Get
    Set(ByVal Value As ModCedoGran.ModFondazione)
      Me.m_fon = Value
    End Set
  End Property

  ''' <summary>
  ''' Frame beside the foundation, on its right at a quarter of the base, as wide as the base and
  ''' spanning from z0 down to z1: p is its top-left corner, lar its width and alt its height.
  ''' </summary>
  Friend Sub RettLatoFond(ByVal z0 As Double, ByVal z1 As Double, ByRef p As G2dPunto, ByRef lar As Double, ByRef alt As Double)
    ' Worked example: Base 200, XMax 100, z0 -50 and z1 -350 give lar 200, alt 300 and p = (150,
    ' -50). The frame therefore starts 50 to the right of the foundation edge. alt is positive
    ' only when z0 lies above z1.
    lar = Me.m_fon.Base
    alt = z0 - z1
    p = New G2dPunto(Me.m_fon.XMax + 0.25 * lar, z0)
  End Sub

  ''' <summary>
  ''' Frame under the foundation, as wide as its base and spanning from its base down to z: p is
  ''' its top-left corner, w its width and h its height.
  ''' </summary>
  Friend Sub RettSottoFond(ByVal z As Double, ByRef p As G2dPunto, ByRef w As Double, ByRef h As Double)
    ' Worked example: XMin 0, Zmin -100 and z -600 give w = Base, h 500 and p = (0, -100). A z
    ' above Zmin gives a negative h.
    w = Me.m_fon.Base
    h = Me.m_fon.Zmin - z
    p = New G2dPunto(Me.m_fon.XMin, Me.m_fon.Zmin)
  End Sub

  Friend Property Sollecitazioni() As ModCedoGran.ModSollecitazioni
    Get
      Return Me.m_sol
    End Get
    Set(ByVal Value As ModCedoGran.ModSollecitazioni)
      Me.m_sol = Value
    End Set
  End Property

  ''' <summary>
  ''' DatiBur, DatiSch and DatiBer expose the method option objects themselves. Edits made directly
  ''' on the returned objects skip the change notification that the MetBur*, MetSch* and MetBer*
  ''' properties perform.
  ''' </summary>
  Friend Property DatiBur() As ModCedoGran.ModDatiBurlandBurbidge
    Get
      Return Me.m_dbur
    End Get
    Set(ByVal Value As ModCedoGran.ModDatiBurlandBurbidge)
      Me.m_dbur = Value
    End Set
  End Property

  Friend Property DatiSch() As ModCedoGran.ModDatiSchmertmann
    Get
      Return Me.m_dsch
    End Get
    Set(ByVal Value As ModCedoGran.ModDatiSchmertmann)
      Me.m_dsch = Value
    End Set
  End Property

  Friend Property DatiBer() As ModCedoGran.ModDatiBerardiLancellotta
    Get
      Return Me.m_dber
    End Get
    Set(ByVal Value As ModCedoGran.ModDatiBerardiLancellotta)
      Me.m_dber = Value
    End Set
  End Property

  ''' <summary>
  ''' Replacing a campaign here redirects every Spt* or Cpt* property and method, because they all
  ''' read m_spt or m_cpt at call time.
  ''' </summary>
  Friend Property ProvaSPT() As GeoProvaSPT
    Get
      Return Me.m_spt
    End Get
    Set(ByVal Value As GeoProvaSPT)
      Me.m_spt = Value
    End Set
  End Property

  Friend Property ProvaCPT() As GeoProvaCPT
    Get
      Return Me.m_cpt
    End Get
    Set(ByVal Value As GeoProvaCPT)
      Me.m_cpt = Value
    End Set
  End Property

#End Region

#Region " Proprieta' "


  ''' <summary>
  ''' Default indexed property, so data(ModCedoGran.ModMetodo.Schmertmann) reads or writes that
  ''' method's flag. A method not listed reads as False, and a write to it is ignored without
  ''' notification.
  ''' </summary>
  Default Public Property UsaMetodo(ByVal met As ModCedoGran.ModMetodo) As Boolean
    Get
      Select Case met
        Case ModCedoGran.ModMetodo.BurlandBurbidge
          Return Me.m_umbur
        Case ModCedoGran.ModMetodo.Schmertmann
          Return Me.m_umsch
        Case ModCedoGran.ModMetodo.BerardiLancellotta
          Return Me.m_umber
        Case Else
          Return False
      End Select
    End Get
    Set(ByVal Value As Boolean)
      Select Case met
        Case ModCedoGran.ModMetodo.BurlandBurbidge
          If Me.m_umbur <> Value Then
            Me.m_umbur = Value
            Me.SegnalaModifica()
            Me.ControllaDatoInserito()
          End If
        Case ModCedoGran.ModMetodo.Schmertmann
          If Me.m_umsch <> Value Then
            Me.m_umsch = Value
            Me.SegnalaModifica()
            Me.ControllaDatoInserito()
          End If
        Case ModCedoGran.ModMetodo.BerardiLancellotta
          If Me.m_umber <> Value Then
            Me.m_umber = Value
            Me.SegnalaModifica()
            Me.ControllaDatoInserito()
          End If
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Every public setter from here down follows the same rule: it compares the new value with the
  ''' stored one first. Assigning an equal value therefore neither marks the data modified nor
  ''' revalidates it. When the value differs, SegnalaModifica always runs before
  ''' ControllaDatoInserito.
  ''' </summary>
  Public Property StrNumero() As Integer
    Get
      Return Me.m_str.StrNumero
    End Get
    Set(ByVal Value As Integer)
      If Me.m_str.StrNumero <> Value Then
        Me.m_str.StrNumero = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The layer index is passed straight to m_str, so the range and meaning of i are whatever
  ''' GeoStrPiana2d accepts.
  ''' </summary>
  Public Property StrZ0(ByVal i As Integer) As Double
    Get
      Return Me.m_str.StrZ0(i)
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.StrZ0(i) <> Value Then
        Me.m_str.StrZ0(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrZ1(ByVal i As Integer) As Double
    Get
      Return Me.m_str.StrZ1(i)
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.StrZ1(i) <> Value Then
        Me.m_str.StrZ1(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The Str* indexed properties reach Strato(i).Terra directly, so a write changes the soil object
  ''' held by the current stratigraphy, and any other holder of that same object sees the change.
  ''' </summary>
  Public Property StrNome(ByVal i As Integer) As String
    Get
      Return Me.m_str.Strato(i).Terra.Nome
    End Get
    Set(ByVal Value As String)
      If Me.m_str.Strato(i).Terra.Nome <> Value Then
        Me.m_str.Strato(i).Terra.Nome = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrTipo(ByVal i As Integer) As TipoTerreno
    Get
      Return Me.m_str.Strato(i).Terra.Tipo
    End Get
    Set(ByVal Value As TipoTerreno)
      If Me.m_str.Strato(i).Terra.Tipo <> Value Then
        Me.m_str.Strato(i).Terra.Tipo = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrClasseTerreno(ByVal i As Integer) As GeoClasseTerreno
    Get
      Return Me.m_str.Strato(i).Terra.ClasseTerreno
    End Get
    Set(ByVal Value As GeoClasseTerreno)
      If Me.m_str.Strato(i).Terra.ClasseTerreno <> Value Then
        Me.m_str.Strato(i).Terra.ClasseTerreno = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The rock class is stored on the same soil object as the soil class. EseguiControllo checks
  ''' neither of them.
  ''' </summary>
  Public Property StrClasseRoccia(ByVal i As Integer) As GeoClasseRoccia
    Get
      Return Me.m_str.Strato(i).Terra.ClasseRoccia
    End Get
    Set(ByVal Value As GeoClasseRoccia)
      If Me.m_str.Strato(i).Terra.ClasseRoccia <> Value Then
        Me.m_str.Strato(i).Terra.ClasseRoccia = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrGd(ByVal i As Integer) As Double
    Get
      Return Me.m_str.Strato(i).Terra.Gd
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.Strato(i).Terra.Gd <> Value Then
        Me.m_str.Strato(i).Terra.Gd = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrGt(ByVal i As Integer) As Double
    Get
      Return Me.m_str.Strato(i).Terra.Gt
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.Strato(i).Terra.Gt <> Value Then
        Me.m_str.Strato(i).Terra.Gt = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrOCR(ByVal i As Integer) As Double
    Get
      Return Me.m_str.Strato(i).Terra.OCR
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.Strato(i).Terra.OCR <> Value Then
        Me.m_str.Strato(i).Terra.OCR = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Changing the count resizes the water tables inside m_str. The constructor starts with one
  ''' inactive water table.
  ''' </summary>
  Public Property FalNumero() As Integer
    Get
      Return Me.m_str.FalNumero
    End Get
    Set(ByVal Value As Integer)
      If Me.m_str.FalNumero <> Value Then
        Me.m_str.FalNumero = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FalAttiva(ByVal i As Integer) As Boolean
    Get
      Return Me.m_str.Falda(i).Attiva
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_str.Falda(i).Attiva <> Value Then
        Me.m_str.Falda(i).Attiva = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FalZ0(ByVal i As Integer) As Double
    Get
      Return Me.m_str.FalZ0(i)
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.FalZ0(i) <> Value Then
        Me.m_str.FalZ0(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FalZ1(ByVal i As Integer) As Double
    Get
      Return Me.m_str.FalZ1(i)
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.FalZ1(i) <> Value Then
        Me.m_str.FalZ1(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' EseguiControllo accepts only values greater than 0 and not above 0.001 for each water table.
  ''' </summary>
  Public Property FalGw(ByVal i As Integer) As Double
    Get
      Return Me.m_str.Falda(i).Fluido.Gw
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.Falda(i).Fluido.Gw <> Value Then
        Me.m_str.Falda(i).Fluido.Gw = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FalUsaZp(ByVal i As Integer) As Boolean
    Get
      Return Me.m_str.Falda(i).UsaZp
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_str.Falda(i).UsaZp <> Value Then
        Me.m_str.Falda(i).UsaZp = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FalZp(ByVal i As Integer) As Double
    Get
      Return Me.m_str.Falda(i).zp
    End Get
    Set(ByVal Value As Double)
      If Me.m_str.Falda(i).zp <> Value Then
        Me.m_str.Falda(i).zp = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The geometry helpers read Base, XMin, XMax and Zmin from m_fon, not these inputs. Their values
  ''' follow whatever ModFondazione makes of the position and size set here.
  ''' </summary>
  Public Property FonX0() As Double
    Get
      Return Me.m_fon.X0
    End Get
    Set(ByVal Value As Double)
      If Me.m_fon.X0 <> Value Then
        Me.m_fon.X0 = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FonZ0() As Double
    Get
      Return Me.m_fon.Z0
    End Get
    Set(ByVal Value As Double)
      If Me.m_fon.Z0 <> Value Then
        Me.m_fon.Z0 = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' EseguiControllo accepts only Forma.Rettangolare or Forma.Circolare. Any other value is
  ''' reported as an error.
  ''' </summary>
  Public Property FonForma() As Forma
    Get
      Return Me.m_fon.Forma
    End Get
    Set(ByVal Value As Forma)
      If Me.m_fon.Forma <> Value Then
        Me.m_fon.Forma = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Validation requires a base greater than zero and no larger than FonRetLunghezza. RetBase,
  ''' RetLunghezza and CerDiametro are each checked whatever FonForma holds.
  ''' </summary>
  Public Property FonRetBase() As Double
    Get
      Return Me.m_fon.RetBase
    End Get
    Set(ByVal Value As Double)
      If Me.m_fon.RetBase <> Value Then
        Me.m_fon.RetBase = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FonRetLunghezza() As Double
    Get
      Return Me.m_fon.RetLunghezza
    End Get
    Set(ByVal Value As Double)
      If Me.m_fon.RetLunghezza <> Value Then
        Me.m_fon.RetLunghezza = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FonCerDiametro() As Double
    Get
      Return Me.m_fon.CerDiametro
    End Get
    Set(ByVal Value As Double)
      If Me.m_fon.CerDiametro <> Value Then
        Me.m_fon.CerDiametro = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FonAltezza() As Double
    Get
      Return Me.m_fon.Altezza
    End Get
    Set(ByVal Value As Double)
      If Me.m_fon.Altezza <> Value Then
        Me.m_fon.Altezza = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolNumero() As Integer
    Get
      Return Me.m_sol.Numero
    End Get
    Set(ByVal Value As Integer)
      If Me.m_sol.Numero <> Value Then
        Me.m_sol.Numero = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The name comes from the default indexer of ModSollecitazioni, not from a named member.
  ''' </summary>
  Public Property SolNome(ByVal i As Integer) As String
    Get
      Return Me.m_sol(i)
    End Get
    Set(ByVal Value As String)
      If Value <> Me.m_sol(i) Then
        Me.m_sol(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Validation rejects negative normal forces and numbers them from 1 in the message, so entry i =
  ''' 0 is reported as "Sforzo normale 1".
  ''' </summary>
  Public Property SolN(ByVal i As Integer) As Double
    Get
      Return Me.m_sol.N(i)
    End Get
    Set(ByVal Value As Double)
      If Value <> Me.m_sol.N(i) Then
        Me.m_sol.N(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolDurata(ByVal i As Integer) As ModCedoGran.DurataCarico
    Get
      Return Me.m_sol.Durata(i)
    End Get
    Set(ByVal Value As ModCedoGran.DurataCarico)
      If Value <> Me.m_sol.Durata(i) Then
        Me.m_sol.Durata(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' This setter writes the count directly, with no lower bound, unlike SptElimina, which refuses
  ''' to go below one sounding.
  ''' </summary>
  Public Property SptNum() As Integer
    Get
      Return Me.m_spt.NumeroSondaggi
    End Get
    Set(ByVal Value As Integer)
      If Me.m_spt.NumeroSondaggi <> Value Then
        Me.m_spt.NumeroSondaggi = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SptZ(ByVal i As Integer) As Double
    Get
      Return Me.m_spt.Z(i)
    End Get
    Set(ByVal Value As Double)
      If Me.m_spt.Z(i) <> Value Then
        Me.m_spt.Z(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The blow count is read and written through the NInd helper: two arguments to read and three to
  ''' write. The change test therefore compares against the helper's reading, not against a field of
  ''' m_spt.
  ''' </summary>
  Public Property SptN(ByVal i As Integer) As Double
    Get
      Return NInd(Me.m_spt, i)
    End Get
    Set(ByVal Value As Double)
      If NInd(Me.m_spt, i) <> Value Then
        NInd(Me.m_spt, i, Value)
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CptNum() As Integer
    Get
      Return Me.m_cpt.NumeroSondaggi
    End Get
    Set(ByVal Value As Integer)
      If Me.m_cpt.NumeroSondaggi <> Value Then
        Me.m_cpt.NumeroSondaggi = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CptZ(ByVal i As Integer) As Double
    Get
      Return Me.m_cpt.Z(i)
    End Get
    Set(ByVal Value As Double)
      If Me.m_cpt.Z(i) <> Value Then
        Me.m_cpt.Z(i) = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Because the change test uses QcInd, assigning the value already read back leaves Fs and U1 to
  ''' U3 untouched. Only a different value clears them. For example, writing 40 over a reading of 40
  ''' keeps the other measurements.
  ''' </summary>
  Public Property CptQc(ByVal i As Integer) As Double
    Get
      Return QcInd(Me.m_cpt, i)
    End Get
    Set(ByVal Value As Double)
      If QcInd(Me.m_cpt, i) <> Value Then
        Me.m_cpt.Qc(i) = Value 'Assegna Qc(i) ma annulla gli altri valori misurati per legare CPT, SCPT, SDMT.
        Me.m_cpt.Fs(i) = 0
        Me.m_cpt.U1(i) = 0
        Me.m_cpt.U2(i) = 0
        Me.m_cpt.U3(i) = 0
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The Burland-Burbidge options are validated in EseguiControllo: the compressible thickness for
  ''' Fh must be at least 0, and the years for Ft at least 3, with the limit reported through
  ''' UMis.ConvertiTempo.
  ''' </summary>
  Public Property MetBurApplicaFs() As Boolean
    Get
      Return Me.m_dbur.ApplicaFs
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_dbur.ApplicaFs <> Value Then
        Me.m_dbur.ApplicaFs = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurApplicaFh() As Boolean
    Get
      Return Me.m_dbur.ApplicaFh
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_dbur.ApplicaFh <> Value Then
        Me.m_dbur.ApplicaFh = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurApplicaFhHcomp() As Double
    Get
      Return Me.m_dbur.ApplicaFhHcomp
    End Get
    Set(ByVal Value As Double)
      If Me.m_dbur.ApplicaFhHcomp <> Value Then
        Me.m_dbur.ApplicaFhHcomp = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurApplicaFt() As Boolean
    Get
      Return Me.m_dbur.ApplicaFt
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_dbur.ApplicaFt <> Value Then
        Me.m_dbur.ApplicaFt = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurApplicaFtAnni() As Double
    Get
      Return Me.m_dbur.ApplicaFtAnni
    End Get
    Set(ByVal Value As Double)
      If Me.m_dbur.ApplicaFtAnni <> Value Then
        Me.m_dbur.ApplicaFtAnni = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurCarichiCiclici() As Boolean
    Get
      Return Me.m_dbur.CarichiCiclici
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_dbur.CarichiCiclici <> Value Then
        Me.m_dbur.CarichiCiclici = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurApplicaTerzaghiPeck() As Boolean
    Get
      Return Me.m_dbur.ApplicaTerzaghiPeck
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_dbur.ApplicaTerzaghiPeck <> Value Then
        Me.m_dbur.ApplicaTerzaghiPeck = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' When the method is Specificata, EseguiControllo requires ProfonditaInfluenzaUtente to be
  ''' greater than zero. With any other method the user depth is not checked.
  ''' </summary>
  Public Property MetBurMetodoProfonditaInfluenza() As ModCedoGran.ProfonditaInfluenza
    Get
      Return Me.m_dbur.MetodoProfonditaInfluenza
    End Get
    Set(ByVal Value As ModCedoGran.ProfonditaInfluenza)
      If Me.m_dbur.MetodoProfonditaInfluenza <> Value Then
        Me.m_dbur.MetodoProfonditaInfluenza = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBurProfonditaInfluenzaUtente() As Double
    Get
      Return Me.m_dbur.ProfonditaInfluenzaUtente
    End Get
    Set(ByVal Value As Double)
      If Me.m_dbur.ProfonditaInfluenzaUtente <> Value Then
        Me.m_dbur.ProfonditaInfluenzaUtente = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' For Schmertmann, EseguiControllo requires the C2 years to be at least 0.1, Passo to lie
  ''' between 1 and 50, and RiduzioneOC to lie between 2 and 10. Values outside these ranges are
  ''' reported but still stored.
  ''' </summary>
  Public Property MetSchApplicaC2() As Boolean
    Get
      Return Me.m_dsch.ApplicaC2
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_dsch.ApplicaC2 <> Value Then
        Me.m_dsch.ApplicaC2 = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetSchApplicaC2Anni() As Double
    Get
      Return Me.m_dsch.ApplicaC2Anni
    End Get
    Set(ByVal Value As Double)
      If Me.m_dsch.ApplicaC2Anni <> Value Then
        Me.m_dsch.ApplicaC2Anni = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetSchPasso() As Double
    Get
      Return Me.m_dsch.Passo
    End Get
    Set(ByVal Value As Double)
      If Me.m_dsch.Passo <> Value Then
        Me.m_dsch.Passo = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetSchRiduzioneOC() As Double
    Get
      Return Me.m_dsch.RiduzioneOC
    End Get
    Set(ByVal Value As Double)
      If Me.m_dsch.RiduzioneOC <> Value Then
        Me.m_dsch.RiduzioneOC = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The public name and the stored member differ: this property maps onto MetodoDR of the
  ''' Berardi-Lancellotta options.
  ''' </summary>
  Public Property MetBerCorrelazioneDR() As ModCedoGran.CorrelazioneDR
    Get
      Return Me.m_dber.MetodoDR
    End Get
    Set(ByVal Value As ModCedoGran.CorrelazioneDR)
      If Me.m_dber.MetodoDR <> Value Then
        Me.m_dber.MetodoDR = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MetBerTipoSabbiaSkempton() As ModCedoGran.TipoSabbia
    Get
      Return Me.m_dber.TipoSabbiaSkempton
    End Get
    Set(ByVal Value As ModCedoGran.TipoSabbia)
      If Me.m_dber.TipoSabbiaSkempton <> Value Then
        Me.m_dber.TipoSabbiaSkempton = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property InterpolaDatiProve() As Boolean
    Get
      Return Me.m_isn
    End Get
    Set(ByVal Value As Boolean)
      If Me.m_isn <> Value Then
        Me.m_isn = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Besides this setter, StrCopiaDatiCtl overwrites this value and CedimentoLunTerMax from the
  ''' stratigraphy control.
  ''' </summary>
  Public Property CedimentoImmMax() As Double
    Get
      Return Me.m_cmai
    End Get
    Set(ByVal Value As Double)
      If Me.m_cmai <> Value Then
        Me.m_cmai = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CedimentoLunTerMax() As Double
    Get
      Return Me.m_cmal
    End Get
    Set(ByVal Value As Double)
      If Me.m_cmal <> Value Then
        Me.m_cmal = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Because the enum has Flags, a caller may assign CedimentoImmediato Or CedimentoALungoTermine.
  ''' The stored integer is then 3.
  ''' </summary>
  Public Property TipoVerifica() As ModTipoVerifica
    Get
      Return Me.m_tv
    End Get
    Set(ByVal Value As ModTipoVerifica)
      If Me.m_tv <> Value Then
        Me.m_tv = Value
        Me.SegnalaModifica()
        Me.ControllaDatoInserito()
      End If
    End Set
  End Property


#End Region

#Region " Metodi "

  ''' <summary>
  ''' The layer methods always notify once. StrInserisci and StrElimina delegate to StrAggiungi or
  ''' StrSvuota in their edge cases and exit at once, so those paths do not notify twice.
  ''' </summary>
  Public Sub StrAggiungi()
    Me.m_str.StrAggiungi(300.0)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' With no layers there is nothing to insert before, so the call becomes an append and the index
  ''' is ignored.
  ''' </summary>
  Public Sub StrInserisci(ByVal i As Integer)
    If Me.m_str.StrNumero <= 0 Then Me.StrAggiungi() : Exit Sub
    Me.m_str.StrInserisci(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Removing the last remaining layer, or calling this with none, empties the stratigraphy through
  ''' StrSvuota instead, ignoring the index.
  ''' </summary>
  Public Sub StrElimina(ByVal i As Integer)
    If Me.m_str.StrNumero <= 1 Then Me.StrSvuota() : Exit Sub
    Me.m_str.StrElimina(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub StrSvuota()
    Me.m_str.StrSvuota()
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' The water table methods have no count guards, unlike the layer methods. Whatever GeoStrPiana2d
  ''' does with the index or an empty list applies.
  ''' </summary>
  Public Sub FalAggiungi()
    Me.m_str.FalAggiungi(300.0)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub FalInserisci(ByVal i As Integer)
    Me.m_str.FalInserisci(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub FalElimina(ByVal i As Integer)
    Me.m_str.FalElimina(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub FalSvuota()
    Me.m_str.FalSvuota()
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Copies the layers from the control and also takes the two allowed settlements from it, so a
  ''' later validation sees both.
  ''' </summary>
  Public Sub StrCopiaDatiCtl(ByVal cst As CtlStratigrafia)
    Me.m_str.CopiaDatiDaCtl(cst)
    Me.m_cmai = cst.CedimTotSleImm
    Me.m_cmal = cst.CedimTotSleLun
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' The reverse copy fills a new control with the stratigraphy only. The allowed settlements held
  ''' by this object are not written into it.
  ''' </summary>
  Public Function StrCopiaDatiCtl() As CtlStratigrafia
    Dim cst As New CtlStratigrafia()
    Me.m_str.CopiaDatiInCtl(cst)
    Return cst
  End Function

  ''' <summary>
  ''' All three flags are cleared first, so a method outside the three cases leaves every method
  ''' disabled. This always notifies, even when the flags end up unchanged.
  ''' </summary>
  Public Sub UsaMetodoSolo(ByVal met As ModCedoGran.ModMetodo)
    Me.m_umbur = False
    Me.m_umsch = False
    Me.m_umber = False
    Select Case met
      Case ModCedoGran.ModMetodo.BurlandBurbidge : Me.m_umbur = True
      Case ModCedoGran.ModMetodo.Schmertmann : Me.m_umsch = True
      Case ModCedoGran.ModMetodo.BerardiLancellotta : Me.m_umber = True
    End Select
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Returns a count from 0 to 3, one for each enabled method flag.
  ''' </summary>
  Public Function NumeroMetodiAttivi() As Integer
    Dim num As Integer = 0
    If Me.m_umbur Then num += 1
    If Me.m_umsch Then num += 1
    If Me.m_umber Then num += 1
    Return num
  End Function

  ''' <summary>
  ''' The new sounding goes 100 below the deepest existing one. With the default soundings, ZMin is
  ''' -700 and the new depth is -800.
  ''' </summary>
  Public Sub SptAggiungi()
    Me.m_spt.AggiungiSondaggio(Geo.ZMin(Me.m_spt) - 100.0, 0, 10, 10)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' At least one sounding is kept: with one or none left, the call returns silently without
  ''' notifying.
  ''' </summary>
  Public Sub SptElimina(ByVal i As Integer)
    If Me.m_spt.NumeroSondaggi <= 1 Then Exit Sub
    Me.m_spt.EliminaSondaggio(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' The new CPT point goes 50 below the deepest existing one. With the defaults, -1200 gives
  ''' -1250.
  ''' </summary>
  Public Sub CptAggiungi()
    Me.m_cpt.AggiungiSondaggio(Geo.ZMin(Me.m_cpt) - 50.0, 10.0, 0, 0, 0, 0)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub CptElimina(ByVal i As Integer)
    If Me.m_cpt.NumeroSondaggi <= 1 Then Exit Sub
    Me.m_cpt.EliminaSondaggio(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Sub SolAggiungi(ByVal nor As Double)
    Me.m_sol.Aggiungi(nor)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Only N(i) is passed to Aggiungi. The duplicate's name and duration are whatever Aggiungi gives
  ''' a new entry, not copies of entry i.
  ''' </summary>
  Public Sub SolDuplica(ByVal i As Integer)
    Me.m_sol.Aggiungi(Me.m_sol.N(i))
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' At least one load is kept. The call is ignored, without notification, when only one remains.
  ''' </summary>
  Public Sub SolElimina(ByVal i As Integer)
    If Me.m_sol.Numero <= 1 Then Exit Sub
    Me.m_sol.Elimina(i)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' The SPT and CPT copy methods mirror StrCopiaDatiCtl: copying from a control notifies, while
  ''' the functions build a fresh control filled from the current campaign.
  ''' </summary>
  Public Sub SptCopiaDatiCtl(ByVal cps As CtlProvaSpt)
    Me.m_spt.CopiaDatiDaCtl(cps)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Function SptCopiaDatiCtl() As CtlProvaSpt
    Dim cps As New CtlProvaSpt()
    Me.m_spt.CopiaDatiInCtl(cps)
    Return cps
  End Function

  Public Sub CptCopiaDatiCtl(ByVal cpc As CtlProvaCpt)
    Me.m_cpt.CopiaDatiDaCtl(cpc)
    Me.SegnalaModifica()
    Me.ControllaDatoInserito()
  End Sub

  Public Function CptCopiaDatiCtl() As CtlProvaCpt
    Dim cpc As New CtlProvaCpt()
    Me.m_cpt.CopiaDatiInCtl(cpc)
    Return cpc
  End Function

  ''' <summary>
  ''' Returns Nothing for an empty or inverted band. When the band lies wholly below the base (zsup
  ''' &lt; Zmin) or wholly above it (zinf &gt; Zmin), it returns the plain rectangle from
  ''' PoliSottoFond. Otherwise it traces an eight-vertex frame, widened by a quarter of the base on
  ''' each side, with the foundation cut out above Zmin.
  ''' </summary>
  Friend Function PoliCircFond(ByVal zsup As Double, ByVal zinf As Double) As G2dPoligono
    If zsup <= zinf Then Return Nothing
    If zsup < Me.m_fon.Zmin Or zinf > Me.m_fon.Zmin Then Return Me.PoliSottoFond(zsup, zinf)
    Dim av As Double = 0.25 * Me.m_fon.Base
    Dim dp As Double = Me.m_fon.Zmin - zinf
    Dim dm As Double = zsup - Me.m_fon.Zmin
    ' Example: XMin 0, XMax 200, Base 200, Zmin -100, zsup -50 and zinf -400 give av 50, dm 50 and
    ' dp 300. The vertices are then (0,-50), (-50,-50), (-50,-400), (250,-400), (250,-50),
    ' (200,-50), (200,-100) and (0,-100).
    Dim p As New G2dPoligono(8)
    p.Vertice(0) = New G2dPunto(Me.m_fon.XMin, Me.m_fon.Zmin + dm)
    p.Vertice(1) = New G2dPunto(Me.m_fon.XMin - av, Me.m_fon.Zmin + dm)
    p.Vertice(2) = New G2dPunto(Me.m_fon.XMin - av, Me.m_fon.Zmin - dp)
    p.Vertice(3) = New G2dPunto(Me.m_fon.XMax + av, Me.m_fon.Zmin - dp)
    p.Vertice(4) = New G2dPunto(Me.m_fon.XMax + av, Me.m_fon.Zmin + dm)
    p.Vertice(5) = New G2dPunto(Me.m_fon.XMax, Me.m_fon.Zmin + dm)
    ' With dm zero, vertex 5 already is (XMax, Zmin), so vertices 6 and 7 would repeat vertices 5
    ' and 0. Taking points from G2d.PuntoMedio at 0.75 and 0.25 between the lower corners keeps
    ' all eight vertices distinct.
    If dm > 0 Then p.Vertice(6) = New G2dPunto(Me.m_fon.XMax, Me.m_fon.Zmin) Else p.Vertice(6) = G2d.PuntoMedio(Me.m_fon.PuntoInferioreSinistro(), Me.m_fon.PuntoInferioreDestro(), 0.75)
    If dm > 0 Then p.Vertice(7) = New G2dPunto(Me.m_fon.XMin, Me.m_fon.Zmin) Else p.Vertice(7) = G2d.PuntoMedio(Me.m_fon.PuntoInferioreSinistro(), Me.m_fon.PuntoInferioreDestro(), 0.25)
    Return p
  End Function

  ''' <summary>
  ''' A rectangle as wide as the base plus a quarter of it on each side, with vertices in the order
  ''' top-right, top-left, bottom-left, bottom-right. It does not check that zsup lies above zinf.
  ''' </summary>
  Friend Function PoliSottoFond(ByVal zsup As Double, ByVal zinf As Double) As G2dPoligono
    Dim av As Double = 0.25 * Me.m_fon.Base
    Dim p As New G2dPoligono(4)
    p.Vertice(0) = New G2dPunto(Me.m_fon.XMax + av, zsup)
    p.Vertice(1) = New G2dPunto(Me.m_fon.XMin - av, zsup)
    p.Vertice(2) = New G2dPunto(Me.m_fon.XMin - av, zinf)
    p.Vertice(3) = New G2dPunto(Me.m_fon.XMax + av, zinf)
    Return p
  End Function

#End Region

#Region " Input/output "

  ''' <summary>
  ''' For example, the prefix "m" gives "m:ModCedoGranDati", while a null or empty prefix gives the
  ''' bare name used by ConvertiDerivataInXml.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "ModCedoGranDati" Else Return ns_prefix & ":" & "ModCedoGranDati"
  End Function

  ''' <summary>
  ''' Each failed check reports to aee and the method continues, so one call lists every problem
  ''' found. The limit passed with each report is the bound the value broke, for display.
  ''' </summary>
  Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
    'Controllo dei dati di Burland Burbidge.
    If Me.m_dbur.ApplicaFhHcomp < 0 Then aee.ErroreNumeroOltreLimiteInf("Burland e Burbidge : spessore dello strato comprimibile per il coefficiente Fh non valido.", Me.m_dbur.ApplicaFhHcomp, 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    If Me.m_dbur.ApplicaFtAnni < 3 Then aee.ErroreNumeroOltreLimiteInf("Burland e Burbidge : numero di anni per il coefficiente Ft non valido.", Me.m_dbur.ApplicaFtAnni, UMis.ConvertiTempo(3.0, UMis.UnitaTempo.Anno, UMis.BaseTempo()), UMisGrandezza.Tempo, Err.LivelloErrore.Normale)
    If Me.m_dbur.MetodoProfonditaInfluenza = ModCedoGran.ProfonditaInfluenza.Specificata Then
      If Me.m_dbur.ProfonditaInfluenzaUtente <= 0 Then aee.ErroreNumeroOltreLimiteInf("Burland e Burbidge : profondità di influenza specificata dall'utente non valida.", Me.m_dbur.ProfonditaInfluenzaUtente, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    End If
    'Controllo dei dati di Schmertmann.
    If Me.m_dsch.ApplicaC2Anni < 0.1 Then aee.ErroreNumeroOltreLimiteInf("Schmertmann : numero di anni per il coefficiente Ft non valido.", Me.m_dsch.ApplicaC2Anni, UMis.ConvertiTempo(0.1, UMis.UnitaTempo.Anno, UMis.BaseTempo()), UMisGrandezza.Tempo, Err.LivelloErrore.Normale)
    If Me.m_dsch.Passo < 1.0 Or Me.m_dsch.Passo > 50.0 Then aee.ErroreNumeroOltreLimiti("Schmertmann : passo di calcolo non valido.", Me.m_dsch.Passo, 1.0, 50.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    If Me.m_dsch.RiduzioneOC < 2.0 Or Me.m_dsch.RiduzioneOC > 10.0 Then aee.ErroreNumeroOltreLimiti("Schmertmann : divisore del cedimento per sabbie sovraconsolidate non valido.", Me.m_dsch.RiduzioneOC, 2.0, 10.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    'Controlla le campagne di indagine.
    Me.m_spt.Controlla(aee)
    Me.m_cpt.Controlla(aee)
    'Controlla la stratigrafia.
    Me.m_str.Controlla(aee)
    ' This test runs after m_str.Controlla, so an empty stratigraphy is reported here even if that
    ' call found nothing.
    If Me.m_str.StrNumero <= 0 Then aee.Errore("Non è definita una stratigrafia.", Err.LivelloErrore.Normale)
    'Controlli sulla quota del piano campagna.
    If Me.m_str.ZCampagna() < Me.m_fon.Z0 Then aee.ErroreNumeroOltreLimiteInf("Quota del piano campagna non valida.", Me.m_str.ZCampagna(), Me.m_fon.Z0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    'Controllo degli strati e della falda.
    Dim i As Integer
    ' Per layer, Gd must lie in (0, 100], Gt in [Gd, 100] and OCR in [1, 100]. The defaults Gd
    ' 0.00185, Gt 0.00195 and OCR 1 pass all three.
    For i = 0 To Me.m_str.StrNumero - 1
      If Me.m_str.Strato(i).Terra.Gd <= 0 Or Me.m_str.Strato(i).Terra.Gd > 100 Then aee.ErroreNumeroOltreLimiti("Peso di volume secco non valido.", Me.m_str.Strato(i).Terra.Gd, 0, 100, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
      If Me.m_str.Strato(i).Terra.Gt < Me.m_str.Strato(i).Terra.Gd Or Me.m_str.Strato(i).Terra.Gt > 100 Then aee.ErroreNumeroOltreLimiti("Peso di volume saturo non valido.", Me.m_str.Strato(i).Terra.Gt, Me.m_str.Strato(i).Terra.Gd, 100, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
      If Me.m_str.Strato(i).Terra.OCR < 1 Or Me.m_str.Strato(i).Terra.OCR > 100 Then aee.ErroreNumeroOltreLimiti("Grado di preconsolisazione non valido.", Me.m_str.Strato(i).Terra.OCR, 1, 100, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    Next i
    For i = 0 To Me.m_str.FalNumero - 1
      If Me.m_str.Falda(i).Fluido.Gw <= 0 Or Me.m_str.Falda(i).Fluido.Gw > 0.001 Then aee.ErroreNumeroOltreLimiti("Peso di volume della falda non valido.", Me.m_str.Falda(i).Fluido.Gw, 0, 0.001, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
    Next i
    'Controlla la fondazione.
    If Me.m_fon.Z0 > Me.m_str.ZCampagna() Then aee.ErroreNumeroOltreLimiteSup("Quota del piano di posa non valida.", Me.m_fon.Z0, Me.m_str.ZCampagna(), UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    If Me.m_fon.RetBase <= 0 Then aee.ErroreNumeroOltreLimiteInf("Base fondazione non valida.", Me.m_fon.RetBase, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    If Me.m_fon.Forma <> Forma.Rettangolare AndAlso Me.m_fon.Forma <> Forma.Circolare Then aee.Errore("La sezione può avere forma rettangolare o circolare.", Err.LivelloErrore.Normale)
    If Me.m_fon.RetLunghezza <= 0 Then aee.ErroreNumeroOltreLimiteInf("Lunghezza fondazione non valida.", Me.m_fon.RetLunghezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    If Me.m_fon.RetBase > Me.m_fon.RetLunghezza Then aee.Errore("Base della fondazione maggiore della lunghezza", Err.LivelloErrore.Normale)
    If Me.m_fon.CerDiametro <= 0 Then aee.ErroreNumeroOltreLimiteInf("Diametro fondazione non valido.", Me.m_fon.CerDiametro, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    If Me.m_fon.Altezza <= 0 Then aee.ErroreNumeroOltreLimiteInf("Altezza fondazione non valida.", Me.m_fon.Altezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    'Controlla le sollecitazioni.
    For i = 0 To Me.m_sol.Numero - 1
      ' Zero is allowed. Only negative forces are reported.
      If Me.m_sol.N(i) < 0 Then aee.ErroreNumeroOltreLimiteInf(String.Format("Sforzo normale {0} non valido.", i + 1), Me.m_sol.N(i), 0.0, UMisGrandezza.Forza, Err.LivelloErrore.Normale)
    Next i
  End Sub

  ''' <summary>
  ''' MemberwiseClone copies the flags, the allowed settlements, m_isn and m_tv. Each of the eight
  ''' reference fields is then replaced by its own Clone, so the copy does not share these
  ''' sub-objects with the original. Any new reference field needs a line here.
  ''' </summary>
  Public Overrides Function Clone() As ModDati
    Dim dc As ModCedoGranDati = CType(Me.MemberwiseClone(), ModCedoGranDati)
    dc.m_str = Me.m_str.Clone()
    dc.m_fon = Me.m_fon.Clone()
    dc.m_sol = Me.m_sol.Clone()
    dc.m_dbur = Me.m_dbur.Clone()
    dc.m_dsch = Me.m_dsch.Clone()
    dc.m_dber = Me.m_dber.Clone()
    dc.m_spt = Me.m_spt.Clone()
    dc.m_cpt = Me.m_cpt.Clone()
    Return dc
  End Function

  ''' <summary>
  ''' The writer emits attributes first, then the ModDati fields, then the stratigraphy, foundation,
  ''' loads, the three method blocks, SPT and CPT. ConvertiDerivataDaXml reads in this same order,
  ''' so the two must change together.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As ModDati.Campi)
    wrt.WriteStartElement("ModCedoGranDati", ns_uri)
    'Scfittura della versione
    wrt.WriteAttributeString("versione", ns_uri, "3.0")
    'Scrittura dei parametri.
    wrt.WriteAttributeString("umbur", ns_uri, XmlConvert.ToString(Me.m_umbur))
    wrt.WriteAttributeString("umsch", ns_uri, XmlConvert.ToString(Me.m_umsch))
    wrt.WriteAttributeString("umber", ns_uri, XmlConvert.ToString(Me.m_umber))
    wrt.WriteAttributeString("isn", ns_uri, XmlConvert.ToString(Me.m_isn))
    wrt.WriteAttributeString("cmai", ns_uri, XmlConvert.ToString(Me.m_cmai))
    wrt.WriteAttributeString("cmal", ns_uri, XmlConvert.ToString(Me.m_cmal))
    ' The check type is written as its integer, so a combined value of 3 round-trips through the
    ' CType in the reader.
    wrt.WriteAttributeString("tv", ns_uri, XmlConvert.ToString(CInt(m_tv)))
    'Scrive i campi.
    c.ConvertiInXml(wrt, ns_uri)
    'Scrittura dei dati.
    Me.m_str.ConvertiInXml(wrt, ns_uri)
    Me.m_fon.ConvertiInXml(wrt, ns_uri)
    Me.m_sol.ConvertiInXml(wrt, ns_uri)
    Me.m_dbur.ConvertiInXml(wrt, ns_uri)
    Me.m_dsch.ConvertiInXml(wrt, ns_uri)
    Me.m_dber.ConvertiInXml(wrt, ns_uri)
    Me.m_spt.ConvertiInXml(wrt, ns_uri)
    Me.m_cpt.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub

  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As ModDati.Campi)
    ' The reader must be positioned on this element, and "versione" must be its first attribute.
    ' Otherwise one of the conversion exceptions is thrown.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModCedoGranDati" Then Throw New ErrXmlConvNomeElementoException("ModCedoGranDati", rdr.LocalName)
    'Legge la versione.
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModCedoGranDati", "versione")
    ' Only the exact strings "1.0", "2.0" and "3.0" are accepted. For example, "3" or "4.0" throws
    ' a version exception.
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "3.0" Then Throw New ErrXmlConvVersioneException("ModCedoGranDati", rdr.Value)
    ' The version is parsed as a number so the branches below can compare ranges. For example,
    ' "2.0" gives 2, which takes the attribute loop for versions above 1 and reads the
    ' stratigraphy.
    Dim ver As Double = XmlConvert.ToDouble(rdr.Value)

    ' These are reset before reading attributes so that version 1 files, which carry no cmai, cmal
    ' or tv, get the defaults. The method flags and m_isn are not reset, so an attribute missing
    ' from the file keeps the value already in this object.
    Me.m_cmai = 4.0
    Me.m_cmal = 7.0
    Me.m_tv = ModTipoVerifica.Nessuna

    ' Version 1 stores a single "met" attribute. It is expanded into the three flags with only the
    ' named method enabled, as UsaMetodoSolo does but without notifying.
    If ver <= 1 Then
      'Legge il tipo di verifica.
      While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "met"
            Dim met As ModCedoGran.ModMetodo = CType(XmlConvert.ToInt32(rdr.Value), ModCedoGran.ModMetodo)
            Me.m_umbur = False
            Me.m_umsch = False
            Me.m_umber = False
            Select Case met
              Case ModCedoGran.ModMetodo.BurlandBurbidge : Me.m_umbur = True
              Case ModCedoGran.ModMetodo.Schmertmann : Me.m_umsch = True
              Case ModCedoGran.ModMetodo.BerardiLancellotta : Me.m_umber = True
            End Select
          Case "isn" : Me.m_isn = XmlConvert.ToBoolean(rdr.Value)
        End Select
      End While
    Else
      ' Versions 2 and 3 share this attribute set. Unknown attribute names are skipped.
      While rdr.MoveToNextAttribute()
        Select Case rdr.LocalName
          Case "umbur" : Me.m_umbur = XmlConvert.ToBoolean(rdr.Value)
          Case "umsch" : Me.m_umsch = XmlConvert.ToBoolean(rdr.Value)
          Case "umber" : Me.m_umber = XmlConvert.ToBoolean(rdr.Value)
          Case "isn" : Me.m_isn = XmlConvert.ToBoolean(rdr.Value)
          Case "cmai" : Me.m_cmai = XmlConvert.ToDouble(rdr.Value)
          Case "cmal" : Me.m_cmal = XmlConvert.ToDouble(rdr.Value)
          Case "tv" : Me.m_tv = CType(XmlConvert.ToInt32(rdr.Value), ModTipoVerifica)
        End Select
      End While
    End If

    ' Moves back from the attributes to the element itself, so that Depth and Read below start
    ' from the element node.
    rdr.MoveToElement()

    'Legge gli elementi.
    Dim dec As Integer = rdr.Depth
    'Legge i campi.
    rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    ' Each skip loop advances to the next start element. If the depth returns to the element's own
    ' level, the end tag has been reached and the method returns early, leaving the remaining
    ' parts as they were. For example, an element with no children exits right after the first
    ' Read.
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    c.ConvertiDaXml(rdr, ns_uri)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While

    'Legge i dati.
    If ver <= 1 Then
      'Prima versione : i dati dello strato di fondazione non erano salvati ma erano aggiunti sul momento
      'per il calcolo.
      Dim tf As New ModCedoGran.ModTerrenoFond() : tf.CopiaDatiInStr(Me.m_str)
    Else
      'Dalla seconda versione in poi lo strato di posa viene salvato direttamente nella stratifrafia.
      Me.m_str.ConvertiDaXml(rdr, ns_uri)
    End If
    ' In version 1 the stratigraphy is not read from the file: the current m_str keeps its layers
    ' and receives the data of a new ModTerrenoFond, and the next child element is already the
    ' foundation.
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    Me.m_fon.ConvertiDaXml(rdr, ns_uri)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    Me.m_sol.ConvertiDaXml(rdr, ns_uri)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    Me.m_dbur.ConvertiDaXml(rdr, ns_uri)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    Me.m_dsch.ConvertiDaXml(rdr, ns_uri)
    ' Version 1 files have no Berardi-Lancellotta block, so m_dber keeps its existing values and
    ' the reader goes on to the SPT element.
    If ver >= 2 Then
      While rdr.NodeType <> XmlNodeType.Element
        rdr.Read() : If rdr.Depth <= dec Then Exit Sub
      End While
      Me.m_dber.ConvertiDaXml(rdr, ns_uri)
    End If
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    Me.m_spt.ConvertiDaXml(rdr, ns_uri)
    While rdr.NodeType <> XmlNodeType.Element
      rdr.Read() : If rdr.Depth <= dec Then Exit Sub
    End While
    Me.m_cpt.ConvertiDaXml(rdr, ns_uri)
    'Esce dall'elemento corrente. Se sono rimasto sull'elemento esce, se mi sono spostato
    'su un sotto-elemento o più giù esce. Se ho già letto il tag di chiusura lo consuma.
    XmlConv.XmlEsciDaElemento(rdr, dec)
  End Sub

#End Region

#Region " Debug "

  ''' <summary>
  ''' The base comparison runs first. Sub-objects are compared with Object.Equals, which is True
  ''' when both are Nothing, False when only one is, and otherwise calls their own Equals.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If (TypeOf (obj) Is ModCedoGranDati) = False Then Return False
    Dim dc As ModCedoGranDati = CType(obj, ModCedoGranDati)
    If Me.m_umbur <> dc.m_umbur Then Return False
    If Me.m_umsch <> dc.m_umsch Then Return False
    If Me.m_umber <> dc.m_umber Then Return False
    If Object.Equals(Me.m_str, dc.m_str) = False Then Return False
    If Object.Equals(Me.m_fon, dc.m_fon) = False Then Return False
    If Object.Equals(Me.m_sol, dc.m_sol) = False Then Return False
    If Object.Equals(Me.m_dbur, dc.m_dbur) = False Then Return False
    If Object.Equals(Me.m_dsch, dc.m_dsch) = False Then Return False
    If Object.Equals(Me.m_dber, dc.m_dber) = False Then Return False
    If Object.Equals(Me.m_spt, dc.m_spt) = False Then Return False
    If Object.Equals(Me.m_cpt, dc.m_cpt) = False Then Return False
    If Me.m_isn <> dc.m_isn Then Return False
    If Me.m_cmai <> dc.m_cmai Then Return False
    If Me.m_cmal <> dc.m_cmal Then Return False
    If Me.m_tv <> dc.m_tv Then Return False
    Return True
  End Function

#End Region

End Class
