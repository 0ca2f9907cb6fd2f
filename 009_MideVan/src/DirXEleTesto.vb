Option Strict On
Option Explicit On

Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Classe che definisce l'elemento testo
''' </summary>
<Serializable()> Friend NotInheritable Class DirXEleTesto
  Inherits DirXElementoMeshMateriale

#Region " Dati membro "

  '''<summary>Deviazione standard</summary>
  Private Const m_devia As Single = 0.001!

  '''<summary>Punto dell'origine del testo</summary>
  Private m_p0 As G3dPunto

  '''<summary>Punto finale per indicazione direzione della linea di base del testo</summary>
  Private m_p1 As G3dPunto

  '''<summary>Angolo di rotazione del testo attorno a m_p0 come verso p1</summary>
  Private m_ang As Double

  '''<summary>Definizione dell'allineamento del testo</summary>
  Private m_all As G3d.Allineamento

  '''<summary>Testo</summary>
  Private m_txt As String

  '''<summary>Nome font</summary>
  Private m_nf As String

  '''<summary>Altezza font</summary>
  Private m_hf As Single

  '''<summary>Stile font</summary>
  Private m_sf As FontStyle

  '''<summary>Profondita' di estrusione</summary>
  Private m_pe As Single

  '''<summary>Trasformazione creazione dell'oggetto Mesh</summary>
  Private m_mlm As Matrix

  '''<summary>Dimensione rettangolo testo</summary>
  Private m_mrf As RectangleF

#End Region

#Region " Creazione "

  ''' <summary>
  ''' The mesh is built at font size 1 and scaled by hf afterwards through the local matrix.
  ''' </summary>
  Friend Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, _
                 ByVal ang As Double, ByVal all As G3d.Allineamento, _
                 ByVal txt As String, _
                 ByVal nf As String, ByVal hf As Single, ByVal sf As FontStyle, _
                 ByVal pe As Single, ByVal col As Color)
    MyBase.New(col)
    m_p0 = p0
    m_p1 = p1
    m_ang = ang
    m_all = all
    m_txt = txt
    ' An empty or missing text is replaced by a placeholder, so the mesh and the glyph array
    ' always have at least one character.
    If String.IsNullOrEmpty(m_txt) Then
      m_txt = "<...>"
    End If
    m_nf = nf
    m_hf = hf
    m_sf = sf
    m_pe = pe

    ' Calcolo matrice locale => mondo
    m_mlm = CalcolaMatrice()
    ' Stays empty until the mesh is created, and the alignment depends on it.
    m_mrf = RectangleF.Empty
  End Sub

  Friend Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, _
                 ByVal ang As Double, ByVal all As G3d.Allineamento, _
                 ByVal txt As String, _
                 ByVal nf As String, ByVal hf As Single, ByVal sf As FontStyle, _
                 ByVal pe As Single, ByVal col As Color, _
                 ByVal st As DirX.EleStato, ByVal sinf As String)

    MyBase.New(col, st, sinf)
    m_p0 = p0
    m_p1 = p1
    m_ang = ang
    m_all = all
    m_txt = txt
    If String.IsNullOrEmpty(m_txt) Then
      m_txt = "<...>"
    End If
    m_nf = nf
    m_hf = hf
    m_sf = sf
    m_pe = pe

    ' Calcolo matrice locale => mondo
    m_mlm = CalcolaMatrice()
    m_mrf = RectangleF.Empty
  End Sub

  Friend Sub New(ByVal e As DirXEleTesto)
    MyBase.New(DirectCast(e, DirXElementoMeshMateriale))
    m_p0 = e.m_p0
    m_p1 = e.m_p1
    m_ang = e.m_ang
    m_all = e.m_all
    m_txt = e.m_txt
    m_hf = e.m_hf
    m_nf = e.m_nf
    m_sf = e.m_sf
    m_pe = e.m_pe
    m_mlm = e.m_mlm
    m_mrf = e.m_mrf
  End Sub

#End Region

#Region " Metodi privati "

  ''' <summary>
  ''' Row-vector order: first the font-height scale on X and Y only (the extrusion depth m_pe is
  ''' left as given), then the rotation that puts the baseline along p0-&gt;p1 turned by m_ang, then
  ''' the move to p0.
  ''' </summary>
  Private Function CalcolaMatrice() As Matrix
    Dim mtx As Matrix
    Dim mtr As Matrix
    Dim ttr As Matrix
    Dim tr As G3dTrasf
    Dim v As G3dVettore

    ' Calcolo trasformazione rotazione di base del testo
    tr = New G3dTrasf()
    v = New G3dVettore(m_p0, m_p1)
    v.Versore()
    tr.ImpAllineaX(v.u, v.v, v.w, m_ang)
    DirX.LHTrasfGenerica(tr, mtr)

    ' Calcolo trasformazione traslazione testo
    ttr = DirX.LHTrasfTraslazione(m_p0.x, m_p0.y, m_p0.z)

    ' Calcolo trasformazione scala del testo
    mtx = Matrix.Scaling(m_hf, m_hf, 1.0!)

    ' Calcolo trasformazione finale
    Return mtx * mtr * ttr
  End Function

  ''' <summary>
  ''' u and w are divided by m_hf because this translation is applied before the scale in m_mlm,
  ''' while m_mrf is already scaled. For example, Finale with a distance of 50, X 0 and Width 20
  ''' gives u = 30, then 15 at hf 2, which the scale brings back to 30. The depth v is not divided,
  ''' matching the scale of 1 on the extrusion axis.
  ''' </summary>
  Private Function CalcolaMatriceAllineamento() As Matrix
    ' Vettore traslazione allineamento
    Dim v As G3dVettore = G3dVettore.Zero

    ' Determino la distanza tra p0 e p1
    Dim skq As Double = Math.Sqrt(G3d.DistanzaPuntoPunto2(m_p0, m_p1))

    ' Traslazione relativa all'allineamento orizzontale
    Select Case m_all.AllinOr
    Case G2d.AllinOriz.Sinistra
      v.u = -m_mrf.X

    Case G2d.AllinOriz.Destra
      v.u = skq - (m_mrf.Width + m_mrf.X)

    Case Else
      v.u = 0.5 * (skq - (m_mrf.Width + m_mrf.X))

    End Select

    ' Traslazione relativa all'allineamento verticale
    Select Case m_all.AllinVe
    Case G2d.AllinVert.Sopra
      v.w = -m_mrf.Height
    Case G2d.AllinVert.Sotto
      v.w = 0.0
    Case Else
      v.w = -0.5 * m_mrf.Height
    End Select

    ' Traslazione relativa all'allineamento di profondita
    Select Case m_all.AllinPr
    Case G3d.AllinProf.Davanti
      v.v = m_pe
    Case G3d.AllinProf.Dietro
      v.v = 0.0
    Case Else
      v.v = 0.5 * m_pe
    End Select

    ' Calcolo l'allineamento traslazione finale scalando in base all'altezza font
    v.u /= m_hf
    v.w /= m_hf
    Return DirX.LHTrasfTraslazione(v)
  End Function

  ''' <summary>
  ''' The width is the sum of the horizontal advances. The height is the highest black box, each
  ''' raised by the vertical advances before it. The origin is the first glyph's. All values are
  ''' multiplied by m_hf, since the glyphs are measured at size 1; for example, two glyphs advancing
  ''' 0.6 each at hf 2 give width 2.4.
  ''' </summary>
  Private Function CalcolaDimensione(ByVal gmfs() As GlyphMetricsFloat) As RectangleF
    Dim ygb As Single
    Dim CRF As RectangleF = RectangleF.Empty

    ' Esco se non ci sono glyph
    If gmfs.Length <= 0 Then
      Return CRF
    End If

    ' Calcolo le dimensioni e il punto di origine
    CRF.Location = gmfs(0).GlyphOrigin
    ygb = 0.0!
    For Each gmf As GlyphMetricsFloat In gmfs
      CRF.Width += gmf.CellIncX
      CRF.Height = Math.Max(ygb + gmf.BlackBoxY, CRF.Height)
      ygb += gmf.CellIncY
    Next

    ' Scalo il rettangolo contenitore
    CRF.X = CRF.X * m_hf
    CRF.Y = CRF.Y * m_hf
    CRF.Width = CRF.Width * m_hf
    CRF.Height = CRF.Height * m_hf
    Return CRF
  End Function


  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    Dim fnt As Font
    Dim gmfs() As GlyphMetricsFloat
    Dim msh As Mesh

    ' Creo il font
    fnt = New Font(m_nf, 1.0!, m_sf)

    ' Creo il Mesh
    ReDim gmfs(m_txt.Length - 1)
    ' m_devia is the maximum chordal deviation allowed when turning the font outlines into
    ' triangles; m_pe is the extrusion depth.
    msh = Mesh.TextFromFont(dev, fnt, m_txt, m_devia, m_pe, gmfs)
    fnt.Dispose()

    ' Determino la dimensione del testo e il punto di origine
    m_mrf = CalcolaDimensione(gmfs)
    Return msh
  End Function

  Protected Overrides Function EleMeshCreaMatriceMondo(ByVal opzd As DirX.OpzDisegno) As Matrix
    Dim mtx As Matrix

    ' Trasformazione di allineamento e scala
    mtx = CalcolaMatriceAllineamento()

    ' Applico le trasformazioni
    If opzd.TrasfApplica Then
      ' The alignment is applied first, then the local matrix, then the optional global transform.
      Return mtx * m_mlm * opzd.TrasfD3D
    Else
      Return mtx * m_mlm
    End If
  End Function

  Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
    Get
      Return True
    End Get
  End Property

  Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)
    ' The mesh is kept, because the text geometry is local and only the matrix changes.
    m_mlm *= DirX.LHTrasfGenerica(tr)
  End Sub

  Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
                                     ByVal opzd As DirX.OpzDisegno)
    If Not MeshPredisponi(dis, opzd) Then
      Exit Sub
    End If
    ' MeshPredisponi must run before this, because building the mesh sets the m_mrf that the
    ' alignment reads.
    dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)
    DirX.ImpostaMaterialeSolido(dis.Device, opzd, Colore)
    MeshDisegna(dis, opzd)
  End Sub

#End Region

#Region " Operazioni pubbliche"
  Public Overrides Function Clone() As DirXElemento
    Return New DirXEleTesto(Me)
  End Function

  ''' <summary>
  ''' m_mlm and m_mrf are not compared, so a transformed text still equals its untransformed
  ''' original.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim t As DirXEleTesto

    ' Controllo classe base
    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If

    ' Cerco di convertire
    If Not (TypeOf obj Is DirXEleTesto) Then
      Return False
    End If
    t = DirectCast(obj, DirXEleTesto)

    ' Controllo proprieta 
    If m_p0 <> t.m_p0 Then
      Return False
    End If
    If m_p1 <> t.m_p1 Then
      Return False
    End If
    If m_ang <> t.m_ang Then
      Return False
    End If
    If m_all.AllinOr <> t.m_all.AllinOr OrElse m_all.AllinVe <> t.m_all.AllinVe OrElse _
       m_all.AllinPr <> t.m_all.AllinPr Then
      Return False
    End If
    If m_txt <> t.m_txt Then
      Return False
    End If
    If m_nf <> t.m_nf Then
      Return False
    End If
    If m_hf <> t.m_hf Then
      Return False
    End If
    If m_sf <> t.m_sf Then
      Return False
    End If
    If m_pe <> t.m_pe Then
      Return False
    End If

    ' Uguali
    Return True
  End Function

#End Region

End Class
