Option Strict On
Option Explicit On
''' <summary>
''' Opzioni di visualizzazione dei nodi
''' </summary>
<Serializable()> _
 Public NotInheritable Class CadOpzNodi
  Implements ICloneable
  ''' <summary>
  ''' Attivazione
  ''' </summary>
  Private m_att As Boolean = False
  Public Property Attiva() As Boolean
    Get
      Return m_att
    End Get
    Set(ByVal value As Boolean)
      m_att = value
    End Set
  End Property
  ''' <summary>
  ''' Distanza a cui entra in gioco il nodo
  ''' valore in modo PAGINA
  ''' </summary>
  Private m_dnt As Double
  ''' <summary>
  ''' There is no parameterless constructor, so the distance must always be supplied; Attiva
  ''' starts False.
  ''' </summary>
  Public Sub New(ByVal dnt As Double)
    m_dnt = dnt
  End Sub
  Public Property DistanzaPunto() As Double
    Get
      Return m_dnt
    End Get
    Set(ByVal value As Double)
      ' Any value is accepted here, including zero and negative ones.
      m_dnt = value
    End Set
  End Property
#Region " Interfaccia x IClonable "
  Private Function Clonazione() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function
#End Region
  ''' <summary>
  ''' Clonazione profonda
  ''' </summary>
  Public Function Clone() As CadOpzNodi
    ' Every field is a Boolean or a Double, so the shallow MemberwiseClone already gives a full,
    ' independent copy.
    Return DirectCast(Me.MemberwiseClone(), CadOpzNodi)
  End Function
End Class
