' Base for the drawing styles: it holds the name, index, DimensioniStile unit, visibility and
' protection shared by every style kind, serializes them under fixed keys, and raises
' StileCambiato when DimensioniStile or Visibile changes. Subclasses supply their kind, their
' Clone and their extra serialized data through the three MustOverride members. Cloning goes
' through the shadowed MemberwiseClone, and equality compares only the shared flags.
Imports System.Runtime.Serialization

<Serializable()> _
Public MustInherit Class CadStile
  Implements ICloneable
  Implements ISerializable

  '   INIZIO DICHIARAZIONI EVENTI
  '------------------------------------------------------------------------------------------------------
  Friend Event StileCambiato(ByVal sender As Object, ByVal e As StileCambiatoEventArgs)
  ''' <summary>
  ''' Carries the kind and index of the style that changed, so a listener can identify it without
  ''' inspecting the sender.
  ''' </summary>
  Friend Class StileCambiatoEventArgs
    Inherits EventArgs
    Private m_ts As TipologiaStile
    Private m_ind As Integer
    Friend Sub New(ByVal ts As TipologiaStile, ByVal ind As Integer)
      m_ts = ts
      m_ind = ind
    End Sub
    Friend ReadOnly Property Indice() As Integer
      Get
        Return m_ind
      End Get
    End Property
    Friend ReadOnly Property Tipologia() As TipologiaStile
      Get
        Return m_ts
      End Get
    End Property
  End Class
  ' ---------------------------------------------------------------------------------------------------

  Friend MustOverride ReadOnly Property StileTipo() As TipologiaStile
  Friend MustOverride Function Clone() As CadStile
  ''' <summary>
  ''' Called at the end of GetObjectData so a subclass appends its own values after the shared ones;
  ''' its serialization constructor must read them back under the same keys.
  ''' </summary>
  Protected MustOverride Sub AddObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)


  '   Costruttori
  '------------------------------------------------------------------------------------------------------
  Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
    m_nome = nome
    m_ind = ind
    ' Starts at DimensioniFoglio, the same value the property's DefaultValue attribute declares.
    m_ds = Cad.DimensioniStile.DimensioniFoglio
    m_vis = vis
    m_pro = pro
  End Sub
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    ' Keys must match those written in GetObjectData; a missing key makes the SerializationInfo
    ' getter throw.
    m_nome = info.GetString("Nome")
    m_ind = info.GetInt32("Indice")
    m_ds = CType(info.GetValue("DimStile", GetType(Cad.DimensioniStile)), Cad.DimensioniStile)
    m_vis = info.GetBoolean("Visibile")
    m_pro = info.GetBoolean("Protetto")
  End Sub
  '------------------------------------------------------------------------------------------------------

  Private Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
    ' Implemented privately, so it is reached only through ISerializable; the shared values go
    ' first, then AddObjectData adds the subclass's.
    info.AddValue("Nome", m_nome)
    info.AddValue("Indice", m_ind)
    info.AddValue("DimStile", m_ds, GetType(Cad.DimensioniStile))
    info.AddValue("Visibile", m_vis)
    info.AddValue("Protetto", m_pro)
    AddObjectData(info, context)
  End Sub

  Private m_ind As Integer
  ''' <summary>
  ''' Setting the name or the index raises no StileCambiato, unlike DimensioniStile and Visibile.
  ''' </summary>
  Friend Property StileNome() As String
    Get
      Return m_nome
    End Get
    Set(ByVal value As String)
      m_nome = value
    End Set
  End Property
  Friend Property StileIndice() As Integer
    Get
      Return m_ind
    End Get
    Set(ByVal value As Integer)
      m_ind = value
    End Set
  End Property

  Private m_nome As String
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property Nome() As String
    Get
      Return m_nome
    End Get
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  <System.ComponentModel.Browsable(False)> _
  Public ReadOnly Property Indice() As Integer
    Get
      Return StileIndice
    End Get
  End Property

  Private m_ds As Cad.DimensioniStile
  <System.ComponentModel.Category("MideVan"), System.ComponentModel.Description("Unità di misura delle grandezze definite da questo stile."), System.ComponentModel.DefaultValue(Cad.DimensioniStile.DimensioniFoglio)> _
  Public Property DimensioniStile() As Cad.DimensioniStile
    Get
      Return m_ds
    End Get
    Set(ByVal value As Cad.DimensioniStile)
      ' The event fires only on an actual change, so assigning the current value notifies no one.
      If (m_ds <> value) Then
        m_ds = value
        SegnalaStileCambiato()
      End If
    End Set
  End Property

  Private m_vis As Boolean
  <System.ComponentModel.Category("MideVan"), System.ComponentModel.Description("Visibile."), System.ComponentModel.DefaultValue(True)> _
  Public Property Visibile() As Boolean
    Get
      Return m_vis
    End Get
    Set(ByVal value As Boolean)
      If (m_vis <> value) Then
        m_vis = value
        SegnalaStileCambiato()
      End If
    End Set
  End Property

  Private m_pro As Boolean
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  <System.ComponentModel.Browsable(False)> _
  Public Property Protetto() As Boolean
    Get
      Return m_pro
    End Get
    Set(ByVal value As Boolean)
      ' Protetto changes raise no event.
      m_pro = value
    End Set
  End Property

  Protected Friend Sub SegnalaStileCambiato()
    ' StileCambiatoEvent is the hidden delegate field behind the event; Nothing means no listener.
    If StileCambiatoEvent Is Nothing Then Exit Sub

    '   Compongo il messaggio
    Dim msg As New StileCambiatoEventArgs(StileTipo, StileIndice)
    Dim subStile As StileCambiatoEventHandler
    For Each subStile In StileCambiatoEvent.GetInvocationList
      subStile.Invoke(Me, msg)
    Next
  End Sub

  Private Overloads Function IClonableClone() As Object _
                                                              Implements System.ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' Every Clone starts from this copy. It takes no StileCambiato handler of the original, so the
  ''' original's listeners hear nothing of the copy's changes.
  ''' </summary>
  Protected Shadows Function MemberwiseClone() As Object
    Dim st As CadStile = DirectCast(MyBase.MemberwiseClone(), CadStile)
    st.StileCambiatoEvent = Nothing
    Return st
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Se l'oggetto da confrontare è nullo esco subito.
    If obj Is Nothing Then Return False

    ' Se l'oggetto passato non è uno stile esco subito.
    If Not TypeOf obj Is CadStile Then Return False
    Dim stile1 As CadStile
    stile1 = CType(obj, CadStile)

    ' Confronto i membri dei due oggetti.
    If m_vis <> stile1.m_vis Then Return False
    If m_pro <> stile1.m_pro Then Return False

    Return True
  End Function
  Public Overloads Shared Operator =(ByVal a As CadStile, ByVal b As CadStile) As Boolean
    ' CObj keeps the test from calling this operator recursively; two Nothing values are equal,
    ' and a non-Nothing a against Nothing b yields False from Equals.
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing

    Return a.Equals(b)
  End Operator

  Public Overloads Shared Operator <>(ByVal a As CadStile, ByVal b As CadStile) As Boolean
    Return Not (a = b)
  End Operator

  ''' <summary>
  ''' Kinds reported by StileTipo and carried in StileCambiatoEventArgs.
  ''' </summary>
  <Serializable()> _
  Public Enum TipologiaStile As Integer
    Tratteggio
    Retino
    Testo
    Quota
    QuotaConnessa
    Vettore
    ScalaGraduata
    Immagine
    Maglia
  End Enum

End Class
