''' <summary>
''' Classe che contiene le indicazioni per il disegno della palificata,
''' specifiche del modello geotecnico.
''' </summary>
''' <seealso cref="Model.IndicazioniDisegno">Model.IndicazioniDisegno</seealso>
<Serializable()> _
Public Class ModPortaPalIndicazioniDisegno
  Inherits Model.IndicazioniDisegno

  ''' <summary>
  ''' Indice del caso da disegnare
  ''' </summary>
  Private m_icas As Integer

#Region " Costruttori "
  ''' <summary>
  ''' Costruisce un <see cref="ModPortaPalIndicazioniDisegno"></see> senza assegnare i valori.
  ''' </summary>
  Public Sub New()
    ' -1 is outside any valid list index, so a fresh hint names no case until IndiceCaso is set.
    m_icas = -1
  End Sub
  ''' <summary>
  ''' Costruisce un <see cref="ModPortaPalIndicazioniDisegno"></see>
  ''' avente gli stessi valori della classe padre <see cref="Model.IndicazioniDisegno"></see> assegnato.
  ''' </summary>
  ''' <param name="id">Classe padre da cui prendere i valori.</param>
  Public Sub New(ByVal id As Model.IndicazioniDisegno)
    MyBase.New(id)
    ' Base values are taken from id, but the base type holds no case index, so it starts at -1.
    m_icas = -1
  End Sub
  ''' <summary>
  ''' Costruisce un <see cref="ModPortaPalIndicazioniDisegno"></see> copiando da un'altra classe.
  ''' </summary>
  ''' <param name="id">Modello da cui copiare i dati.</param>
  Public Sub New(ByVal id As ModPortaPalIndicazioniDisegno)
    MyBase.New(id)
    ' The copy keeps the case index, and Clone relies on this.
    m_icas = id.m_icas
  End Sub
#End Region

#Region " Proprietà "

  ''' <summary>
  ''' Restituisce o imposta l'indice del caso da disegnare.
  ''' </summary>
  ''' <value>Numero intero</value>
  ''' <returns><see cref="System.Int32"></see></returns>
  Public Property IndiceCaso() As Integer
    Get
      Return m_icas
    End Get
    Set(ByVal value As Integer)
      ' The value is stored without a range check against any case count.
      m_icas = value
    End Set
  End Property

#End Region

#Region " Overrides pubblico "

  ''' <summary>
  ''' Restituisce una copia di tipo profondo del 'ModPortaPalIndicazioniDisegno' attuale.
  ''' </summary>
  ''' <returns>Oggetto del tipo 'ModPortaPalIndicazioniDisegno'.</returns>
  Public Overrides Function Clone() As Model.IndicazioniBase
    ' Goes through the copy constructor, so both the base values and the case index carry over.
    Return New ModPortaPalIndicazioniDisegno(Me)
  End Function

  ''' <summary>
  ''' Verifica se il riferito oggetto 'ModPortaPalIndicazioniDisegno' è uguale a quello corrente.
  ''' </summary>
  ''' <param name="obj">Oggetto 'ModPortaPalIndicazioniDisegno' riferito.</param>
  ''' <returns>Esito del confronto</returns>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Two hints are equal only when the base comparison holds and both point at the same case
    ' index.
    Dim ap As ModPortaPalIndicazioniDisegno
    'Controlla di essere nella stessa classe base
    If Not MyBase.Equals(obj) Then Return False
    'Controlla che l'altro oggetto non sia nothing.
    If obj Is Nothing Then Return False
    'Controlla che l'altro oggetto sia dello stesso tipo
    If Not (TypeOf (obj) Is ModPortaPalIndicazioniDisegno) Then Return False
    'Promozione al tipo corretto
    ap = DirectCast(obj, ModPortaPalIndicazioniDisegno)
    'Controllo della proprietà.
    If Not (m_icas = ap.m_icas) Then Return False
    'Uguali
    Return True
  End Function
#End Region

#Region " Operatori di comparazione "
  ''' <summary>
  ''' Verifica se le due indicazioni di disegno sono uguali.
  ''' </summary>
  ''' <param name="a">Prima indicazione da confrontare.</param>
  ''' <param name="b">Seconda indicazione da confrontare.</param>
  ''' <returns>Vero se i due sono uguali.</returns>
  Public Shared Operator =(ByVal a As ModPortaPalIndicazioniDisegno, ByVal b As ModPortaPalIndicazioniDisegno) As Boolean
    ' A Nothing left operand is equal only to a Nothing right operand, without calling Equals.
    ' Otherwise the result follows the overridden Equals.
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  ''' <summary>
  ''' Verifica se le due indicazioni di disegno sono diverse.
  ''' </summary>
  ''' <param name="a">Prima indicazione da confrontare.</param>
  ''' <param name="b">Seconda indicazione da confrontare.</param>
  ''' <returns>Vero se i due sono diversi.</returns>
  Public Shared Operator <>(ByVal a As ModPortaPalIndicazioniDisegno, ByVal b As ModPortaPalIndicazioniDisegno) As Boolean
    ' Defined as the negation of =, so the two operators always give opposite results.
    Return Not (a = b)
  End Operator
#End Region

End Class
