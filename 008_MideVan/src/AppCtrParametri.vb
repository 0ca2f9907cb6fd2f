' Joins the tree control c_nodi to the parameter editor c_param. Setting Parametri makes the same
' object the tree's root. A node picked in the tree is passed to c_param only when it is a leaf;
' otherwise c_param is cleared. Convenzioni is passed straight through to c_param.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class AppCtrParametri

  Private m_rad As PrmParametri
  Private m_eventoff As Boolean

  Public Sub New()
    MyBase.New()
    If LicenseManager.UsageMode() = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
    ' Chiamata richiesta da Progettazione Windows Form.
    InitializeComponent()
    ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
    m_rad = Nothing
    m_eventoff = False
  End Sub

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property Parametri() As PrmParametri
    Get
      Return m_rad
    End Get
    Set(ByVal value As PrmParametri)
      m_rad = value
      Me.CtrAggiorna()
    End Set
  End Property

  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property Convenzioni() As UMisConvenzioni
    Get
      Return Me.c_param.Convenzioni
    End Get
    Set(ByVal value As UMisConvenzioni)
      Me.c_param.Convenzioni = value
    End Set
  End Property


  ''' <summary>
  ''' Needs Parametri to be set, because m_rad is used without a check. The selected node is shown
  ''' again so c_param reflects the values after Reimposta.
  ''' </summary>
  Public Sub Reimposta()
    Me.m_rad.Reimposta()
    Me.VisualizzaNodo(Me.c_nodi.NodoSelezionato)
  End Sub


  Private Sub CtrAggiorna()
    m_eventoff = True
    ' Passes Nothing to both child controls when there are no parameters.
    If m_rad Is Nothing Then
      Me.c_nodi.Radice = Nothing
      Me.c_param.Nodo = Nothing
      Return
    End If
    ' Assigning the object already shown does nothing, so the tree is not rebuilt and the
    ' selection is kept.
    If Me.c_nodi.Radice IsNot Me.m_rad Then
      Me.c_nodi.Radice = Me.m_rad
      ' The rebuild has just cleared the tree's selection, so NodoSelezionato is Nothing here and
      ' c_param is emptied.
      Me.VisualizzaNodo(Me.c_nodi.NodoSelezionato)
    End If
    m_eventoff = False
  End Sub

  Private Sub c_nodi_ISParNodeSelected(ByVal sender As Object, ByVal e As AppCtrParAlbero.ISParNodeSelectedEventArgs) Handles c_nodi.ISParNodeSelected
    If m_eventoff Then Return
    Me.VisualizzaNodo(e.NodoSelezionato)
  End Sub

  Private Sub VisualizzaNodo(ByVal n As PrmParNodo)
    ' Only leaf nodes are edited; a branch node or no selection clears c_param.
    If n Is Nothing OrElse n.Tipo <> PrmParNodo.TipoNodo.Foglia Then
      Me.c_param.Nodo = Nothing
    Else
      Me.c_param.Nodo = n
    End If
  End Sub


End Class
