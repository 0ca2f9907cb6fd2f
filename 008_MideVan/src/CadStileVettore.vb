' Defines the display style of a vector drawn as a shaft, an arrow tip and a text label, built on
' CadStile. Stroke, fill and glyph settings live in separate sub-objects that hold a
' back-reference to this style through their Stile property. The constructor, Clone and every
' object-typed setter keep that back-reference pointing here. Each setter calls
' SegnalaStileCambiato only when the stored value actually changes. The serialization constructor
' and AddObjectData must use the same key set, and Equals and Clone must cover the same fields.
Imports System.ComponentModel

<Serializable()> _
Public NotInheritable Class CadStileVettore : Inherits CadStile

''' <summary>
''' Creates an unnamed style by passing an empty name, index -1 and both flags True to the full
''' constructor.
''' </summary>
Public Sub New()
  Me.New(String.Empty, -1, True, True)
End Sub

''' <summary>
''' Every default set here matches the DefaultValue attribute or the Reset method of the matching
''' property. If you change one, change the other too, or the property grid will show the default as
''' modified and reset will restore a different value.
''' </summary>
Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
  MyBase.New(nome, ind, vis, pro)
  ' Each sub-object receives this style as its owner at creation, so changes made through it can
  ' be attributed to this style.
  Me.m_litr = New CadDatiTratto(Me, 0.2F)
  Me.m_liua = False
  Me.m_lida = New CadDatiTinta(Me)
  Me.m_tedt = New CadDatiGlifo(Me, "Arial", 4.0F)
  Me.m_teur = False
  Me.m_tert = New CadDatiTinta(Me)
  Me.m_teus = False
  Me.m_teds = New CadDatiTinta(Me)
  Me.m_teub = False
  Me.m_tedbt = New CadDatiTratto(Me, 0.2F)
  Me.m_tedbs = New CadDatiTinta(Me)
  Me.m_dtl = 0.0F
  Me.m_atd = True
  Me.m_tdt = Cad.TipoDisposizioneTesto.Lettura
  Me.m_dpf = 2.0F
  Me.m_tpf = Cad.TipoPuntaFreccia.FrecciaPiena
  Me.m_tand = 2
  Me.m_lsca = 0.1
  Me.m_llmin = 2.0F
  Me.m_ullmin = False
  Me.m_llmax = 40.0F
  Me.m_ullmax = False
End Sub

#Region "Serialization"
''' <summary>
''' Rebuilds the style from the keys written by AddObjectData. Each key and reader must match what
''' was stored: for example, NumeroDecimali is written as a Byte, so it is read back with GetByte. A
''' missing or renamed key makes SerializationInfo throw.
''' </summary>
Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
  MyBase.New(info, context)
  Me.m_litr = CType(info.GetValue("LinDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
  Me.m_liua = info.GetBoolean("LinUsaDatiArea")
  Me.m_lida = CType(info.GetValue("LinDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
  Me.m_tedt = CType(info.GetValue("TesDatiStileTesto", GetType(CadDatiGlifo)), CadDatiGlifo)
  Me.m_teur = info.GetBoolean("TesUsaDatiAreaTesto")
  Me.m_tert = CType(info.GetValue("TesDatiAreaTesto", GetType(CadDatiTinta)), CadDatiTinta)
  Me.m_teus = info.GetBoolean("TesUsaSfondo")
  Me.m_teds = CType(info.GetValue("TesDatiSfondo", GetType(CadDatiTinta)), CadDatiTinta)
  Me.m_teub = info.GetBoolean("TesUsaBordo")
  Me.m_tedbt = CType(info.GetValue("TesDatiBordoLinea", GetType(CadDatiTratto)), CadDatiTratto)
  Me.m_tedbs = CType(info.GetValue("TesDatiBordoArea", GetType(CadDatiTinta)), CadDatiTinta)
  Me.m_dtl = info.GetSingle("DistanzaTestoAsta")
  Me.m_atd = info.GetBoolean("AdattaTesto")
  ' Enum values are written with an explicit type and are read back with GetValue plus CType,
  ' rather than through a typed getter.
  Me.m_tdt = CType(info.GetValue("StileDisposizioneTesto", GetType(Cad.TipoDisposizioneTesto)), Cad.TipoDisposizioneTesto)
  Me.m_dpf = info.GetSingle("DimensioniPuntaFreccia")
  Me.m_tpf = CType(info.GetValue("StilePuntaFreccia", GetType(Cad.TipoPuntaFreccia)), Cad.TipoPuntaFreccia)
  Me.m_tand = info.GetByte("NumeroDecimali")
  Me.m_lsca = info.GetDouble("ScalaAstaDaModulo")
  Me.m_llmin = info.GetSingle("LunghezzaMinAsta")
  Me.m_ullmin = info.GetBoolean("UsaLunghezzaMinAsta")
  Me.m_llmax = info.GetSingle("LunghezzaMaxAsta")
  Me.m_ullmax = info.GetBoolean("UsaLunghezzaMaxAsta")
End Sub

''' <summary>
''' Writes the fields under the same keys the serialization constructor reads. A new field must be
''' added here, in that constructor, in Clone and in Equals, or it will be lost or ignored in round
''' trips and comparisons.
''' </summary>
Protected Overrides Sub AddObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
  info.AddValue("LinDatiStileLinea", Me.m_litr, GetType(CadDatiTratto))
  info.AddValue("LinUsaDatiArea", Me.m_liua)
  info.AddValue("LinDatiStileArea", Me.m_lida, GetType(CadDatiTinta))
  info.AddValue("TesDatiStileTesto", Me.m_tedt, GetType(CadDatiGlifo))
  info.AddValue("TesUsaDatiAreaTesto", Me.m_teur)
  info.AddValue("TesDatiAreaTesto", Me.m_tert, GetType(CadDatiTinta))
  info.AddValue("TesUsaSfondo", Me.m_teus)
  info.AddValue("TesDatiSfondo", Me.m_teds, GetType(CadDatiTinta))
  info.AddValue("TesUsaBordo", Me.m_teub)
  info.AddValue("TesDatiBordoLinea", Me.m_tedbt, GetType(CadDatiTratto))
  info.AddValue("TesDatiBordoArea", Me.m_tedbs, GetType(CadDatiTinta))
  info.AddValue("DistanzaTestoAsta", Me.m_dtl)
  info.AddValue("AdattaTesto", Me.m_atd)
  info.AddValue("StileDisposizioneTesto", Me.m_tdt, GetType(Cad.TipoDisposizioneTesto))
  info.AddValue("DimensioniPuntaFreccia", Me.m_dpf)
  info.AddValue("StilePuntaFreccia", Me.m_tpf, GetType(Cad.TipoPuntaFreccia))
  info.AddValue("NumeroDecimali", Me.m_tand)
  info.AddValue("ScalaAstaDaModulo", Me.m_lsca)
  info.AddValue("LunghezzaMinAsta", Me.m_llmin)
  info.AddValue("UsaLunghezzaMinAsta", Me.m_ullmin)
  info.AddValue("LunghezzaMaxAsta", Me.m_llmax)
  info.AddValue("UsaLunghezzaMaxAsta", Me.m_ullmax)
End Sub
#End Region

''' <summary>
''' Hidden from the property grid and from designer code generation, because the style kind is fixed
''' for this class and is not user-editable.
''' </summary>
<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
Friend Overrides ReadOnly Property StileTipo() As CadStile.TipologiaStile
  Get
    Return CadStile.TipologiaStile.Vettore
  End Get
End Property

''' <summary>
''' MemberwiseClone copies scalars and enums by value but copies only the references of the
''' sub-objects. Right after it runs, s.m_litr is the same instance as Me.m_litr. Each sub-object is
''' therefore replaced with its own clone and re-pointed to the new style, so that editing the copy
''' never alters or notifies the original.
''' </summary>
Friend Overrides Function Clone() As CadStile
  Dim s As CadStileVettore = CType(Me.MemberwiseClone, CadStileVettore)
  s.m_litr = Me.m_litr.Clone
  s.m_litr.Stile = s
  s.m_lida = Me.m_lida.Clone
  s.m_lida.Stile = s
  s.m_tedt = Me.m_tedt.Clone
  s.m_tedt.Stile = s
  s.m_tert = Me.m_tert.Clone
  s.m_tert.Stile = s
  s.m_teds = Me.m_teds.Clone
  s.m_teds.Stile = s
  s.m_tedbt = Me.m_tedbt.Clone
  s.m_tedbt.Stile = s
  s.m_tedbs = Me.m_tedbs.Clone
  s.m_tedbs.Stile = s
  Return s
End Function

''' <summary>
''' The base comparison runs first, so styles differing in inherited data are unequal before any
''' local field is checked. Object.Equals handles Nothing on either side before delegating to the
''' sub-object's own Equals.
''' </summary>
Public Overrides Function Equals(ByVal obj As Object) As Boolean
  If Not (MyBase.Equals(obj)) Then Return False
  If obj Is Nothing Then Return False
  If Not (TypeOf obj Is CadStileVettore) Then Return False
  Dim s As CadStileVettore = CType(obj, CadStileVettore)

  If Not Object.Equals(Me.m_litr, s.m_litr) Then Return False
  If Me.m_liua <> s.m_liua Then Return False
  If Not Object.Equals(Me.m_lida, s.m_lida) Then Return False
  If Not Object.Equals(Me.m_tedt, s.m_tedt) Then Return False
  If Me.m_teur <> s.m_teur Then Return False
  If Not Object.Equals(Me.m_tert, s.m_tert) Then Return False
  If Me.m_teus <> s.m_teus Then Return False
  If Not Object.Equals(Me.m_teds, s.m_teds) Then Return False
  If Me.m_teub <> s.m_teub Then Return False
  If Not Object.Equals(Me.m_tedbt, s.m_tedbt) Then Return False
  If Not Object.Equals(Me.m_tedbs, s.m_tedbs) Then Return False
  ' Single and Double fields are compared exactly, so 0.1 and 0.1000001 count as different styles.
  If Me.m_dtl <> s.m_dtl Then Return False
  If Me.m_atd <> s.m_atd Then Return False
  If Me.m_tdt <> s.m_tdt Then Return False
  If Me.m_dpf <> s.m_dpf Then Return False
  If Me.m_tpf <> s.m_tpf Then Return False
  If Me.m_tand <> s.m_tand Then Return False
  If Me.m_lsca <> s.m_lsca Then Return False
  If Me.m_llmin <> s.m_llmin Then Return False
  If Me.m_ullmin <> s.m_ullmin Then Return False
  If Me.m_llmax <> s.m_llmax Then Return False
  If Me.m_ullmax <> s.m_ullmax Then Return False

  Return True
End Function

#Region "private fields"

''' <summary>
''' Stroke used to draw the vector shaft.
''' </summary>
Private m_litr As CadDatiTratto
''' <summary>
''' Selects whether the shaft also uses the fill in m_lida.
''' </summary>
Private m_liua As Boolean
Private m_lida As CadDatiTinta
''' <summary>
''' Text glyph settings, which the constructor creates with Arial at size 4.
''' </summary>
Private m_tedt As CadDatiGlifo
Private m_teur As Boolean
Private m_tert As CadDatiTinta
Private m_teus As Boolean
Private m_teds As CadDatiTinta
Private m_teub As Boolean
Private m_tedbt As CadDatiTratto
Private m_tedbs As CadDatiTinta
''' <summary>
''' Distance of the text from the shaft, in style units.
''' </summary>
Private m_dtl As Single
Private m_atd As Boolean
Private m_tdt As Cad.TipoDisposizioneTesto
Private m_dpf As Single
Private m_tpf As Cad.TipoPuntaFreccia
''' <summary>
''' Stored as Byte, so the decimal count ranges from 0 to 255.
''' </summary>
Private m_tand As Byte
''' <summary>
''' Multiplier from the vector modulus in real units to the shaft length in style units.
''' </summary>
Private m_lsca As Double
''' <summary>
''' Lower and upper bounds on the shaft length, each paired with a flag that enables it.
''' </summary>
Private m_llmin As Single
Private m_ullmin As Boolean
Private m_llmax As Single
Private m_ullmax As Boolean

#End Region

#Region "property"

<Category("MideVan - Asta"), _
Description("Stile tratto per la linea del vettore.")> _
Public Property Asta() As CadDatiTratto
  Get
    Return Me.m_litr
  End Get
  Set(ByVal Value As CadDatiTratto)
    ' True whenever Value is a different instance from the current one, even an equal one, because
    ' the Is test alone decides. Reassigning the same instance does nothing. Value must not be
    ' Nothing, since its Stile is set right after the assignment.
    If Not (Me.m_litr Is Value) OrElse Not Object.Equals(Me.m_litr, Value) Then
      Me.m_litr = Value
      ' The incoming object is adopted rather than copied, and it now reports its owner as this
      ' style.
      Me.m_litr.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Asta"), _
Description("Stabilisce se utilizzare lo stile riempimento per la linea del vettore."), _
DefaultValue(False)> _
Public Property UsaRiempimentoAsta() As Boolean
  Get
    Return Me.m_liua
  End Get
  Set(ByVal Value As Boolean)
    ' Notifies only on a real change, so setting the same value again triggers no redraw or change
    ' event.
    If Me.m_liua <> Value Then
      Me.m_liua = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Asta"), _
Description("Stile riempimento per la linea del vettore.")> _
Public Property RiempimentoAsta() As CadDatiTinta
  Get
    Return Me.m_lida
  End Get
  Set(ByVal Value As CadDatiTinta)
    ' Same adoption rule as Asta: a different instance is taken and re-owned, while the same
    ' instance is ignored.
    If Not (Me.m_lida Is Value) OrElse Not Object.Equals(Me.m_lida, Value) Then
      Me.m_lida = Value
      Me.m_lida.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile testo."), _
Category("MideVan - Testo")> _
Public Property Testo() As CadDatiGlifo
  Get
    Return Me.m_tedt
  End Get
  Set(ByVal Value As CadDatiGlifo)
    ' Replacing the glyph data re-owns the new object, so later edits to the font are traced back
    ' to this style.
    If Not (Me.m_tedt Is Value) OrElse Not Object.Equals(Me.m_tedt, Value) Then
      Me.m_tedt = Value
      Me.m_tedt.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stabilisce se utilizzare lo stile riempimento per il testo."), _
Category("MideVan - Testo"), _
DefaultValue(False)> _
Public Property UsaRiempimentoTesto() As Boolean
  Get
    Return Me.m_teur
  End Get
  Set(ByVal Value As Boolean)
    If Me.m_teur <> Value Then
      Me.m_teur = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile riempimento testo."), _
Category("MideVan - Testo")> _
Public Property RiempimentoTesto() As CadDatiTinta
  Get
    Return Me.m_tert
  End Get
  Set(ByVal Value As CadDatiTinta)
    ' Same adoption rule as the other object-typed setters, applied to the text fill.
    If Not (Me.m_tert Is Value) OrElse Not Object.Equals(Me.m_tert, Value) Then
      Me.m_tert = Value
      Me.m_tert.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stabilisce se attivare lo sfondo colorato per il testo."), _
Category("MideVan - Sfondo Testo"), _
DefaultValue(False)> _
Public Property UsaSfondoTesto() As Boolean
  Get
    Return Me.m_teus
  End Get
  Set(ByVal Value As Boolean)
    If Me.m_teus <> Value Then
      Me.m_teus = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile riempimento sfondo per il testo."), _
Category("MideVan - Sfondo Testo")> _
Public Property RiempimentoSfondoTesto() As CadDatiTinta
  Get
    Return Me.m_teds
  End Get
  Set(ByVal Value As CadDatiTinta)
    ' Background fill for the text, which takes effect together with UsaSfondoTesto.
    If Not (Me.m_teds Is Value) OrElse Not Object.Equals(Me.m_teds, Value) Then
      Me.m_teds = Value
      Me.m_teds.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stabilisce se attivare il bordo colorato per il testo."), _
Category("MideVan - Bordo Testo"), _
DefaultValue(False)> _
Public Property UsaBordoTesto() As Boolean
  Get
    Return Me.m_teub
  End Get
  Set(ByVal Value As Boolean)
    If Me.m_teub <> Value Then
      Me.m_teub = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile tratto bordo per il testo."), _
Category("MideVan - Bordo Testo")> _
Public Property TrattoBordoTesto() As CadDatiTratto
  Get
    Return Me.m_tedbt
  End Get
  Set(ByVal Value As CadDatiTratto)
    ' Border stroke for the text, which takes effect together with UsaBordoTesto.
    If Not (Me.m_tedbt Is Value) OrElse Not Object.Equals(Me.m_tedbt, Value) Then
      Me.m_tedbt = Value
      Me.m_tedbt.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile riempimento bordo per il testo."), _
Category("MideVan - Bordo Testo")> _
Public Property RiempimentoBordoTesto() As CadDatiTinta
  Get
    Return Me.m_tedbs
  End Get
  Set(ByVal Value As CadDatiTinta)
    ' Border fill for the text; it follows the same adoption and notification rule.
    If Not (Me.m_tedbs Is Value) OrElse Not Object.Equals(Me.m_tedbs, Value) Then
      Me.m_tedbs = Value
      Me.m_tedbs.Stile = Me
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Testo"), _
DefaultValue(0.0F), _
Description("Distanza del testo dall'asta in dimensioni stile [mm, di solito].")> _
Public Property DistanzaTestoLinea() As Single
  Get
    Return Me.m_dtl
  End Get
  Set(ByVal Value As Single)
    ' The comparison is exact, so any Single difference, however small, notifies.
    If Me.m_dtl <> Value Then
      Me.m_dtl = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Testo"), _
Description("Adatta il testo alle dimensioni del vettore."), _
DefaultValue(True)> _
Public Property AdattaTesto() As Boolean
  Get
    Return Me.m_atd
  End Get
  Set(ByVal Value As Boolean)
    If Me.m_atd <> Value Then
      Me.m_atd = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile di disposizione del testo."), _
Category("MideVan - Testo")> _
Public Property StileDisposizioneTesto() As Cad.TipoDisposizioneTesto
  Get
    Return Me.m_tdt
  End Get
  Set(ByVal Value As Cad.TipoDisposizioneTesto)
    ' Enums carry no DefaultValue attribute here; their default is instead expressed by the Reset
    ' and ShouldSerialize methods below.
    If Me.m_tdt <> Value Then
      Me.m_tdt = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

''' <summary>
''' Follows the ResetX naming pattern used by the property grid and designer serialization. It goes
''' through the property setter, so a reset raises SegnalaStileCambiato only if the value differed.
''' </summary>
Friend Sub ResetStileDisposizioneTesto()
  Me.StileDisposizioneTesto = Cad.TipoDisposizioneTesto.Lettura
End Sub
''' <summary>
''' Returns True only when the value differs from Lettura, so the designer persists only non-default
''' values. It must agree with ResetStileDisposizioneTesto and with the constructor default.
''' </summary>
Friend Function ShouldSerializeStileDisposizioneTesto() As Boolean
  If Me.m_tdt = Cad.TipoDisposizioneTesto.Lettura Then
    Return False
  Else
    Return True
  End If
End Function

<Category("MideVan - Testo"), _
Description("Numero di cifre decimali per il testo (nel caso di testo automatico)."), _
DefaultValue(CByte(2))> _
Public Property NumeroDecimali() As Byte
  Get
    Return Me.m_tand
  End Get
  Set(ByVal Value As Byte)
    ' Per its description, the value applies only to automatically generated text.
    If Me.m_tand <> Value Then
      Me.m_tand = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

''' <summary>
''' For example, a vector with modulus 150 and a scale of 0.1 yields a shaft 15 units long, in style
''' units. A scale of 0 yields a zero-length shaft.
''' </summary>
<Category("MideVan - Asta"), _
Description("Scala che moltiplica il modulo del vettore, in dimensioni reali, per ottenere la lunghezza dell'asta, in dimensioni stile [mm, di solito]."), _
DefaultValue(0.1)> _
Public Property ScalaAstaDaModulo() As Double
  Get
    Return Me.m_lsca
  End Get
  Set(ByVal Value As Double)
    If Me.m_lsca <> Value Then
      Me.m_lsca = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Asta"), _
Description("Lunghezza minima dell'asta in dimensioni stile [mm, di solito]."), _
DefaultValue(2.0F)> _
Public Property LunghezzaMinAsta() As Single
  Get
    Return Me.m_llmin
  End Get
  Set(ByVal Value As Single)
    ' Per their descriptions, the minimum length matters only while UsaLunghezzaMinAsta is True,
    ' and the maximum only while UsaLunghezzaMaxAsta is True.
    If Me.m_llmin <> Value Then
      Me.m_llmin = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Asta"), _
Description("Stabilisce se utilizzare la lunghezza minima dell'asta."), _
DefaultValue(False)> _
Public Property UsaLunghezzaMinAsta() As Boolean
  Get
    Return Me.m_ullmin
  End Get
  Set(ByVal Value As Boolean)
    If Me.m_ullmin <> Value Then
      Me.m_ullmin = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Asta"), _
Description("Lunghezza massima dell'asta in dimensioni stile [mm, di solito]."), _
DefaultValue(40.0F)> _
Public Property LunghezzaMaxAsta() As Single
  Get
    Return Me.m_llmax
  End Get
  Set(ByVal Value As Single)
    If Me.m_llmax <> Value Then
      Me.m_llmax = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Asta"), _
Description("Stabilisce se utilizzare la lunghezza massima dell'asta."), _
DefaultValue(False)> _
Public Property UsaLunghezzaMaxAsta() As Boolean
  Get
    Return Me.m_ullmax
  End Get
  Set(ByVal Value As Boolean)
    If Me.m_ullmax <> Value Then
      Me.m_ullmax = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Category("MideVan - Freccia"), _
Description("Dimensioni della punta della freccia in dimensioni stile [mm, di solito]."), _
DefaultValue(2.0F)> _
Public Property DimensioniPuntaFreccia() As Single
  Get
    Return Me.m_dpf
  End Get
  Set(ByVal Value As Single)
    ' Tip size in style units; like the shaft lengths, it is independent of the vector modulus.
    If Me.m_dpf <> Value Then
      Me.m_dpf = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

<Description("Stile della punta della freccia."), _
Category("MideVan - Freccia")> _
Public Property StilePuntaFreccia() As Cad.TipoPuntaFreccia
  Get
    Return Me.m_tpf
  End Get
  Set(ByVal Value As Cad.TipoPuntaFreccia)
    If Me.m_tpf <> Value Then
      Me.m_tpf = Value
      Me.SegnalaStileCambiato()
    End If
  End Set
End Property

''' <summary>
''' Resets through the property, so the change notification fires just as it would for a manual
''' edit.
''' </summary>
Friend Sub ResetStilePuntaFreccia()
  Me.StilePuntaFreccia = Cad.TipoPuntaFreccia.FrecciaPiena
End Sub
''' <summary>
''' Returns True only for tips other than FrecciaPiena, matching both the reset value and the
''' constructor default.
''' </summary>
Friend Function ShouldSerializeStilePuntaFreccia() As Boolean
  If Me.m_tpf = Cad.TipoPuntaFreccia.FrecciaPiena Then
    Return False
  Else
    Return True
  End If
End Function

#End Region

End Class
