' Shows a tree of PrmParNodo objects in the TreeView c_nodi and reports which parameter node the
' user picks. Setting Radice rebuilds the view: the root's children become the top-level
' TreeNodes, each non-leaf node's children are added in the same order, and the whole tree is
' expanded. When the user selects a TreeNode, the control walks the TreeView and the PrmParNodo
' tree side by side by child index to find the matching node. It then stores that node as
' NodoSelezionato and raises ISParNodeSelected. m_eventoff keeps selections fired during a rebuild
' from reaching that path.
Imports System.ComponentModel

Public Class AppCtrParAlbero

  ''' <summary>
  ''' Carries the parameter node matched to the selected TreeNode; with the parameterless
  ''' constructor it holds Nothing.
  ''' </summary>
  Public Class ISParNodeSelectedEventArgs
    Inherits System.EventArgs

    Private m_n As PrmParNodo

    Public Sub New()
      m_n = Nothing
    End Sub
    Public Sub New(ByVal n As PrmParNodo)
      m_n = n
    End Sub
    Public ReadOnly Property NodoSelezionato() As PrmParNodo
      Get
        Return Me.m_n
      End Get
    End Property

  End Class

  Public Delegate Sub ISParNodeSelectedEventHandler(ByVal sender As Object, _
                                                    ByVal e As ISParNodeSelectedEventArgs)

  ''' <summary>
  ''' Raised after each user selection, with Nothing as the node when no match is found.
  ''' </summary>
  Public Event ISParNodeSelected As ISParNodeSelectedEventHandler

  '-------------------------------------------------------------------------------
  ' Variabili

  Private m_rad As PrmParNodo
  ''' <summary>
  ''' Set only by a user selection, and reset to Nothing on every rebuild without raising the event.
  ''' </summary>
  Private m_nsel As PrmParNodo
  ''' <summary>
  ''' True only while CtrAggiorna rebuilds the view, so that AfterSelect events fired by Clear or by
  ''' the new nodes are ignored.
  ''' </summary>
  Private m_eventoff As Boolean

  '-------------------------------------------------------------------------------
  ' Inizializza

  Public Sub New()
    MyBase.New()
    ' Chiamata richiesta da Progettazione Windows Form.
    InitializeComponent()
    ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
    m_rad = Nothing
    m_nsel = Nothing
    m_eventoff = False
  End Sub

  '-------------------------------------------------------------------------------
  ' Proprietà

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Friend Property Radice() As PrmParNodo
    Get
      Return m_rad
    End Get
    Set(ByVal value As PrmParNodo)
      ' Assigning Nothing leaves the current TreeNodes on screen, because CtrAggiorna returns at
      ' once in that case.
      m_rad = value
      Me.CtrAggiorna()
    End Set
  End Property

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Friend ReadOnly Property NodoSelezionato() As PrmParNodo
    Get
      Return m_nsel
    End Get
  End Property

  '-------------------------------------------------------------------------------
  ' Metodi

  Private Sub CtrAggiorna()
    If m_rad Is Nothing Then Return
    m_eventoff = True
    Me.c_nodi.BeginUpdate()
    Me.c_nodi.Nodes.Clear()
    ' The root itself gets no TreeNode, so the TreeView has one fewer level than the PrmParNodo
    ' tree.
    Me.CreaNodi(Me.c_nodi.Nodes, Me.m_rad)
    Me.c_nodi.ExpandAll()
    m_nsel = Nothing
    Me.c_nodi.EndUpdate()
    m_eventoff = False
  End Sub

  Private Sub CreaNodi(ByVal nt As TreeNodeCollection, ByVal np As PrmParNodo)
    ' A leaf gets its own TreeNode from the caller but no children, and a leaf root gives an empty
    ' view.
    If np.Tipo = PrmParNodo.TipoNodo.Foglia Then Return
    ' Child order is kept, so the i-th TreeNode under a parent matches np.Nodo(i); the lookup
    ' methods rely on this.
    For i As Integer = 0 To np.NumNodi - 1
      Dim f As PrmParNodo = np.Nodo(i)
      Dim n As TreeNode = New TreeNode(f.Descrizione)
      nt.Add(n)
      Me.CreaNodi(n.Nodes, f)
    Next i
  End Sub

  Private Function CercaNodoCorrispondente(ByVal nt As TreeNode) As PrmParNodo
    Dim tnc As TreeNodeCollection = c_nodi.Nodes
    ' If the top level no longer has one TreeNode per root child, the view and m_rad are out of
    ' step and no node is returned.
    If Me.m_rad Is Nothing OrElse tnc.Count <> Me.m_rad.NumNodi Then Return Nothing
    Dim pn As PrmParNodo = Nothing
    For i As Integer = 0 To tnc.Count - 1
      ' Pairs each top-level TreeNode with the root child at the same index, e.g. TreeNode path
      ' 1→0 maps to m_rad.Nodo(1).Nodo(0).
      Me.CercaNodoRicorsivo(tnc.Item(i), Me.m_rad.Nodo(i), nt, pn)
      If Not pn Is Nothing Then Exit For
    Next i
    Return pn
  End Function

  Private Sub CercaNodoRicorsivo(ByVal rt As TreeNode, ByVal rp As PrmParNodo, _
                                 ByVal nt As TreeNode, ByRef np As PrmParNodo)
    ' A subtree whose child count differs is skipped without touching np, so a match already found
    ' is kept.
    If rt.Nodes.Count <> rp.NumNodi Then Return
    np = Nothing
    ' TreeNodes are matched by reference, not by text, so two nodes with the same description are
    ' never confused.
    If rt Is nt Then np = rp : Return
    For i As Integer = 0 To rt.Nodes.Count - 1
      Me.CercaNodoRicorsivo(rt.Nodes(i), rp.Nodo(i), nt, np)
      If Not np Is Nothing Then Return
    Next i
  End Sub
  Private Sub SegnalaParNodeSelected(ByVal n As PrmParNodo)
    ' ISParNodeSelectedEvent is the hidden delegate field behind the event; it is Nothing when no
    ' handler is attached.
    If ISParNodeSelectedEvent Is Nothing Then Return
    Dim e As New ISParNodeSelectedEventArgs(n)
    For Each d As ISParNodeSelectedEventHandler In ISParNodeSelectedEvent.GetInvocationList()
      d.Invoke(Me, e)
    Next d
  End Sub
  Private Sub c_nodi_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles c_nodi.AfterSelect
    If m_eventoff Then Return
    Me.m_nsel = Me.CercaNodoCorrispondente(e.Node)
    Me.SegnalaParNodeSelected(Me.m_nsel)
  End Sub


End Class
