''' <summary>
''' Snap options. There is no constructor, so a new instance has every flag off, every distance
''' zero and both grid steps zero. Setters store values without range checks or change
''' notification.
''' </summary>
<Serializable()> _
Public NotInheritable Class CadOpzTrappola : Implements ICloneable

''' <summary>
''' Opzioni con le distanze di selezione: dele per elementi, costruzioni e proiezioni, dpnt per
''' gli oggetti puntuali; trappole disattivate.
''' </summary>
Public Sub New(ByVal dele As Double, ByVal dpnt As Double)
  m_dele = dele
  m_dcos = dele
  m_dpro = dele
  m_dpnt = dpnt
End Sub

''' <summary>
''' Stabilisce se attivare le trappole.
''' </summary>
Public Property Attiva() As Boolean
  Get
    Return Me.m_att
  End Get
  Set(ByVal value As Boolean)
    Me.m_att = value
  End Set
End Property
Private m_att As Boolean

''' <summary>
''' Stabilisce se una determinata tipologia di trappole sia attiva.
''' </summary>
Public Function TipoAttivo(ByVal tipo As CadTipoTrappola) As Boolean
  ' Each CadTipoTrappola value maps to exactly one flag. A new type must be added here, in
  ' AttivaTipo and in AttivaTutti.
  Select Case tipo
    Case CadTipoTrappola.EleNodi : Return Me.m_pn_nodi
    Case CadTipoTrappola.ElePuntiMedi : Return Me.m_pn_pmed
    Case CadTipoTrappola.EleVicino : Return Me.m_pn_vici
    Case CadTipoTrappola.EleIntersezione : Return Me.m_pn_inte
    Case CadTipoTrappola.ElePerpendicolare : Return Me.m_pn_perp
    Case CadTipoTrappola.Griglia : Return Me.m_gr_att
    Case CadTipoTrappola.GrigliaIntEle : Return Me.m_gr_iel
    Case CadTipoTrappola.GrigliaIntCos : Return Me.m_gr_ico
    Case CadTipoTrappola.GrigliaIntPro : Return Me.m_gr_ipr
    Case CadTipoTrappola.Ortogonale : Return Me.m_or_att
    Case CadTipoTrappola.OrtogonaleIntEle : Return Me.m_or_iel
    Case CadTipoTrappola.OrtogonaleIntGri : Return Me.m_or_igr
    Case CadTipoTrappola.CosNodi : Return Me.m_co_nod
    Case CadTipoTrappola.CosVicino : Return Me.m_co_pro
    Case CadTipoTrappola.CosIntersezione : Return Me.m_co_int
    Case CadTipoTrappola.CosPerpendicolare : Return Me.m_co_per
    Case CadTipoTrappola.ProIntersezione : Return Me.m_pr_int
    Case CadTipoTrappola.ProPerpendicolare : Return Me.m_pr_per
    ' An unmapped type reads as off.
    Case Else : Return False
  End Select
End Function
''' <summary>
''' Attiva o disattiva una determinata tipologia di trappole.
''' </summary>
Public Sub AttivaTipo(ByVal tipo As CadTipoTrappola, ByVal att As Boolean)
  ' An unmapped type is silently ignored.
  Select Case tipo
    Case CadTipoTrappola.EleNodi : Me.m_pn_nodi = att
    Case CadTipoTrappola.ElePuntiMedi : Me.m_pn_pmed = att
    Case CadTipoTrappola.EleVicino : Me.m_pn_vici = att
    Case CadTipoTrappola.EleIntersezione : Me.m_pn_inte = att
    Case CadTipoTrappola.ElePerpendicolare : Me.m_pn_perp = att
    Case CadTipoTrappola.Griglia : Me.m_gr_att = att
    Case CadTipoTrappola.GrigliaIntEle : Me.m_gr_iel = att
    Case CadTipoTrappola.GrigliaIntCos : Me.m_gr_ico = att
    Case CadTipoTrappola.GrigliaIntPro : Me.m_gr_ipr = att
    Case CadTipoTrappola.Ortogonale : Me.m_or_att = att
    Case CadTipoTrappola.OrtogonaleIntEle : Me.m_or_iel = att
    Case CadTipoTrappola.OrtogonaleIntGri : Me.m_or_igr = att
    Case CadTipoTrappola.CosNodi : Me.m_co_nod = att
    Case CadTipoTrappola.CosVicino : Me.m_co_pro = att
    Case CadTipoTrappola.CosIntersezione : Me.m_co_int = att
    Case CadTipoTrappola.CosPerpendicolare : Me.m_co_per = att
    Case CadTipoTrappola.ProIntersezione : Me.m_pr_int = att
    Case CadTipoTrappola.ProPerpendicolare : Me.m_pr_per = att
  End Select
End Sub
''' <summary>
''' Attiva o disattiva tutte le tipologie di trappole.
''' </summary>
Public Sub AttivaTutti(ByVal att As Boolean)
  ' Sets only the per-type flags. Attiva keeps its value.
  Me.m_pn_nodi = att
  Me.m_pn_pmed = att
  Me.m_pn_vici = att
  Me.m_pn_inte = att
  Me.m_pn_perp = att
  Me.m_gr_att = att
  Me.m_gr_iel = att
  Me.m_gr_ico = att
  Me.m_gr_ipr = att
  Me.m_or_att = att
  Me.m_or_iel = att
  Me.m_or_igr = att
  Me.m_co_nod = att
  Me.m_co_pro = att
  Me.m_co_int = att
  Me.m_co_per = att
  Me.m_pr_int = att
  Me.m_pr_per = att
End Sub

''' <summary>
''' Griglia: punto di origine della griglia.
''' </summary>
Public Property GriOrigine() As G2dPunto
  Get
    Return Me.m_gr_p0
  End Get
  Set(ByVal Value As G2dPunto)
    Me.m_gr_p0 = Value
  End Set
End Property
''' <summary>
''' Griglia: passo lungo l'asse X.
''' </summary>
Public Property GriPassoX() As Double
  Get
    Return Me.m_gr_dx
  End Get
  Set(ByVal Value As Double)
    Me.m_gr_dx = Value
  End Set
End Property
''' <summary>
''' Griglia: passo lungo l'asse Y.
''' </summary>
Public Property GriPassoY() As Double
  Get
    Return Me.m_gr_dy
  End Get
  Set(ByVal Value As Double)
    Me.m_gr_dy = Value
  End Set
End Property
Private m_gr_p0 As G2dPunto
Private m_gr_dx As Double
Private m_gr_dy As Double

''' <summary>
''' Distanza massima, dall'oggetto, per la trappola elemento.
''' </summary>
Public Property DistanzaElemento() As Double
  Get
    Return Me.m_dele
  End Get
  Set(ByVal Value As Double)
    Me.m_dele = Value
  End Set
End Property
''' <summary>
''' Distanza massima, dall'oggetto, per la trappola costruzione.
''' </summary>
Public Property DistanzaCostruzione() As Double
  Get
    Return Me.m_dcos
  End Get
  Set(ByVal Value As Double)
    Me.m_dcos = Value
  End Set
End Property
''' <summary>
''' Distanza massima, dall'oggetto, per la trappola proiezione.
''' </summary>
Public Property DistanzaProiezione() As Double
  Get
    Return Me.m_dpro
  End Get
  Set(ByVal Value As Double)
    Me.m_dpro = Value
  End Set
End Property
''' <summary>
''' Distanza massima, dallo schermo, per la selezione di oggetti puntuali.
''' </summary>
Public Property DistanzaPunto() As Double
  Get
    Return Me.m_dpnt
  End Get
  Set(ByVal Value As Double)
    Me.m_dpnt = Value
  End Set
End Property
''' <summary>
''' Punto chiave.
''' </summary>
Public Property PuntoChiave() As G2dPunto
  Get
    Return Me.m_pch
  End Get
  Set(ByVal Value As G2dPunto)
    Me.m_pch = Value
  End Set
End Property
Private m_dele As Double
Private m_dcos As Double
Private m_dpro As Double
Private m_dpnt As Double
Private m_pch As G2dPunto

#Region "trappole: nodi elemento"

Private m_pn_nodi As Boolean
Private m_pn_pmed As Boolean
Private m_pn_vici As Boolean
Private m_pn_inte As Boolean
Private m_pn_perp As Boolean

#End Region

#Region "trappole: griglia"

Private m_gr_att As Boolean
Private m_gr_iel As Boolean
Private m_gr_ico As Boolean
Private m_gr_ipr As Boolean

#End Region

#Region "trappole: ortogonale"

Private m_or_att As Boolean
Private m_or_iel As Boolean
Private m_or_igr As Boolean

#End Region

#Region "trappole: costruzione"

Private m_co_nod As Boolean
Private m_co_pro As Boolean
Private m_co_int As Boolean
Private m_co_per As Boolean

#End Region

#Region "trappola: proiezione"

Private m_pr_int As Boolean
Private m_pr_per As Boolean

#End Region

#Region "ICloneable"

Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
  ' Explicit ICloneable member. It returns the same copy as the typed Clone.
  Return Me.Clone
End Function

''' <summary>
''' Shallow copy. All flags and distances are value fields, and the two G2dPunto fields get no
''' separate copy here.
''' </summary>
Public Function Clone() As CadOpzTrappola
  Return DirectCast(Me.MemberwiseClone, CadOpzTrappola)
End Function

#End Region

End Class
