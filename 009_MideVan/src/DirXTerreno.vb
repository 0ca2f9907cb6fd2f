' Holds a terrain made of grid quads of two kinds: quads that are textured and quads coloured per
' vertex. Drawing, releasing device resources and cloning all just pass over the two lists. For
' the textured kind, m_qt and m_tqt are parallel by index: quad i is drawn with texture i.
' Aggiungi and Svuota keep that alignment. When inactive, nothing is drawn, and deactivation
' releases device resources.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports IS_MideVanBase
Imports MideVan.DirX.FVFVertexBuffer
Imports MideVan.DirX.FVFIndexBuffer

<Serializable()> _
Public NotInheritable Class DirXTerreno
    Implements ICloneable

    ''' <summary>
    ''' Entry i is drawn with m_tqt(i), so its order must follow m_tqt.
    ''' </summary>
    Private m_qt As List(Of DirXGrigliaQuadTexture)  ' terreno composto da quad griglia
    Private m_qc As List(Of DirXGrigliaQuadColore)  ' terreno composto da quad griglia
    Private m_tqt As DirXInsTexture   ' texture terreno, una per quad griglia
    Private m_at As Boolean                               ' attivo

    ' costruttore
    Public Sub New()
        Me.New(False)
    End Sub

    ' costruttore
    Public Sub New(ByVal at As Boolean)
        Me.m_qt = New List(Of DirXGrigliaQuadTexture)
        Me.m_qc = New List(Of DirXGrigliaQuadColore)
        Me.m_tqt = New DirXInsTexture()
        Me.m_at = at
    End Sub

    ' costruttore di clone
    Friend Sub New(ByVal e As DirXTerreno)
        ' Deep copy: each quad and the texture set are cloned so that the copy owns separate
        ' device resources.
        Me.m_qt = New List(Of DirXGrigliaQuadTexture)(e.m_qt.Count)
        For i As Integer = 0 To e.m_qt.Count - 1
            Me.m_qt.Add(e.m_qt(i).Clone())
        Next
        Me.m_qc = New List(Of DirXGrigliaQuadColore)(e.m_qc.Count)
        For i As Integer = 0 To e.m_qc.Count - 1
            Me.m_qc.Add(e.m_qc(i).Clone())
        Next
        Me.m_tqt = e.m_tqt.Clone()
        Me.m_at = e.m_at
    End Sub

    ' attivo
    Public Property Attivo() As Boolean
        Get
            Return Me.m_at
        End Get
        Set(ByVal value As Boolean)
            Me.m_at = value
            ' Frees the textures and the resources of each quad. Disegna does nothing until the
            ' terrain is active again.
            If Not Me.m_at Then Me.EliminaRisorse()
        End Set
    End Property

    ' aggiunge un quad - NB: le texture nel vettore vengono clonate
    Public Overloads Sub Aggiungi(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, _
        ByVal p2 As G3dPunto, ByVal p3 As G3dPunto, _
        ByVal n1 As Integer, ByVal n2 As Integer, _
        ByVal tex As DirXTexture, ByVal dt As DirXGrigliaQuadTexture.DispoTex)
        ' The quad and its texture are appended together so that both lists grow at the same
        ' index.
        Me.m_qt.Add(New DirXGrigliaQuadTexture(p0, p1, p2, p3, n1, n2, dt))
        Me.m_tqt.Aggiungi(tex)
    End Sub
    Public Overloads Sub Aggiungi(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, _
        ByVal p2 As G3dPunto, ByVal p3 As G3dPunto, _
        ByVal n1 As Integer, ByVal n2 As Integer, _
        ByVal c0 As Color, ByVal c1 As Color, ByVal c2 As Color, ByVal c3 As Color)
        Me.m_qc.Add(New DirXGrigliaQuadColore(p0, p1, p2, p3, n1, n2, c0, c1, c2, c3))
    End Sub

    ' svuota lista quad
    Public Sub Svuota()
        Me.m_qt.Clear()
        Me.m_qc.Clear()
        ' All three collections are emptied together so that the index pairing restarts from zero.
        Me.m_tqt.Svuota()
    End Sub

    ' distrugge risorse per toglierle dalle risorse DirectX
    Friend Sub EliminaRisorse()
        Me.m_tqt.TextureElimina()
        For i As Integer = 0 To Me.m_qt.Count - 1
            Me.m_qt(i).EliminaRisorse()
        Next
        For i As Integer = 0 To Me.m_qc.Count - 1
            Me.m_qc(i).EliminaRisorse()
        Next
    End Sub

    ' disegno
    Public Sub Disegna(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno)
        If Not Me.m_at Then Exit Sub
        ' Draws only as many textured quads as there are textures. For example, 5 quads with 4
        ' textures draws quads 0 to 3 and skips the last one.
        For i As Integer = 0 To Math.Min(Me.m_qt.Count, Me.m_tqt.Numero) - 1
            Me.m_qt(i).Disegna(dis, opzd, Me.m_tqt(i))
        Next
        For i As Integer = 0 To Me.m_qc.Count - 1
            Me.m_qc(i).Disegna(dis, opzd)
        Next
    End Sub

    ' clone
    Private Function _clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As DirXTerreno
        Return New DirXTerreno(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTerreno) Then Return False
        Dim a As DirXTerreno = DirectCast(obj, Global.MideVan.DirXTerreno)
        ' Comparison is order-sensitive: the same quads in a different order are not equal.
        If Me.m_qt.Count <> a.m_qt.Count Then Return False
        For i As Integer = 0 To Me.m_qt.Count - 1
            If Not (Object.Equals(Me.m_qt(i), a.m_qt(i))) Then Return False
        Next
        If Me.m_qc.Count <> a.m_qc.Count Then Return False
        For i As Integer = 0 To Me.m_qc.Count - 1
            If Not (Object.Equals(Me.m_qc(i), a.m_qc(i))) Then Return False
        Next
        If Not (Object.Equals(Me.m_tqt, a.m_tqt)) Then Return False
        If Me.m_at <> a.m_at Then Return False
        Return True
    End Function

End Class
