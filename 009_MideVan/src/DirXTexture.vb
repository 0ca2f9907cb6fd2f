' Provides lazily created Direct3D textures with several sources: an image file, an in-memory
' Bitmap, an embedded resource image, a generated gradient and generated random noise. The base
' class caches the device texture in m_tex. TextureOttieni builds it through the subclass's
' TextureCrea on first use, and TextureElimina releases it so that the next TextureOttieni
' rebuilds it. Each subclass keeps only the description of its source. Clones copy that
' description and start with no device texture. Equals compares these descriptions, never the
' device textures.
Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports IS_MideVanBase
Imports System.Windows.Forms

Public MustInherit Class DirXTexture
    Implements ICloneable, IDisposable

    ''' <summary>
    ''' Cache of the device texture. It is Nothing until the first TextureOttieni and again after
    ''' TextureElimina or Dispose.
    ''' </summary>
    Protected m_tex As Texture
    Private m_disposed As Boolean = False

    ' da usare nel disegno come variabile per alpha > 0
    Public MustOverride ReadOnly Property UsaTrasparenza() As Boolean

    ' crea e ritorna texture
    Protected MustOverride Function TextureCrea(ByVal dev As Device) As Texture

    ' clone
    Public MustOverride Function Clone() As DirXTexture

    ' costruttore
    Public Sub New()
        Me.m_tex = Nothing
    End Sub

    Public Sub New(ByVal e As DirXTexture)
        ' The source's device texture is not shared, so a clone creates its own on first use.
        Me.m_tex = Nothing
    End Sub

    ' calcola e ritorna la texture
    Public Function TextureOttieni(ByVal dev As Device) As Texture
        ' Once created, the cached texture is returned whatever device is passed. To rebuild it
        ' for another device, call TextureElimina first.
        If Me.m_tex Is Nothing Then Me.m_tex = Me.TextureCrea(dev)
        Return Me.m_tex
    End Function

    ' distrugge texture per toglierle dalle risorse DirectX
    Friend Sub TextureElimina()
        If Me.m_tex Is Nothing Then Exit Sub
        ' Checks Disposed so that a texture already freed elsewhere is not disposed twice.
        ' Clearing the field lets TextureOttieni create it again later.
        If Not Me.m_tex.Disposed Then Me.m_tex.Dispose()
        Me.m_tex = Nothing
    End Sub

    ' dispose
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The texture is released only when disposing is True. The flag makes any later call do
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.m_disposed Then
            If disposing Then
                If Me.m_tex IsNot Nothing Then
                    If Not Me.m_tex.Disposed Then
                        Me.m_tex.Dispose()
                        Me.m_tex = Nothing
                    End If
                End If
            End If
        End If
        Me.m_disposed = True
    End Sub

    ' equals
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Only checks for null and the type. Each subclass calls this and then compares its own
        ' source fields.
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTexture) Then Return False
        Dim a As DirXTexture = DirectCast(obj, Global.MideVan.DirXTexture)

        Return True
    End Function

    ' clone
    Private Function _clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
End Class

' texture implementata a file
Public NotInheritable Class DirXTexFile
    Inherits DirXTexture

    Private m_nf As String
    Private m_at As Boolean
    Private m_ct As Color           ' color trasparenza

    ' costruttori
    Public Sub New(ByVal nf As String)
        ' Without a colour key, transparency is off. Magenta is stored only as a default value,
        ' which Equals still compares.
        Me.m_nf = nf
        Me.m_at = False
        Me.m_ct = Color.Magenta
    End Sub
    ''' <summary>
    ''' Giving a colour key turns transparency on for this texture.
    ''' </summary>
    Public Sub New(ByVal nf As String, ByVal ct As Color)
        Me.m_nf = nf
        Me.m_at = True
        Me.m_ct = ct
    End Sub
    ' costruttore di clone
    Friend Sub New(ByVal e As DirXTexFile)
        MyBase.New(e)
        Me.m_nf = e.m_nf
        Me.m_at = e.m_at
        Me.m_ct = e.m_ct
    End Sub

    ' da usare nel disegno come variabile per alpha > 0
    Public Overrides ReadOnly Property UsaTrasparenza() As Boolean
        Get
            Return Me.m_at
        End Get
    End Property

    ' crea e ritorna texture
    Protected Overrides Function TextureCrea(ByVal dev As Device) As Texture
        If Me.m_at Then
            ' Width and height of 0 take the image's own size, with one mip level and the managed
            ' pool. Pixels that match the colour key become transparent black.
            Return TextureLoader.FromFile(dev, Me.m_nf, 0, 0, 1, Usage.None, Format.Unknown, _
                Pool.Managed, Filter.Linear, Filter.Linear, Me.m_ct.ToArgb)
        Else
            Return TextureLoader.FromFile(dev, Me.m_nf)
        End If
    End Function

    ' clone
    Public Overrides Function Clone() As DirXTexture
        Return New DirXTexFile(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTexFile) Then Return False
        Dim a As DirXTexFile = DirectCast(obj, Global.MideVan.DirXTexFile)
        If Me.m_nf <> a.m_nf Then Return False
        If Me.m_at <> a.m_at Then Return False
        ' Colours are compared with ToArgb because Color.Equals also compares names. For example,
        ' Color.Magenta and Color.FromArgb(255, 255, 0, 255) differ under Equals but match here.
        If Me.m_ct.ToArgb <> a.m_ct.ToArgb Then Return False
        Return True
    End Function
End Class

' texture implementata a bitmap
Public NotInheritable Class DirXTexBitmap
    Inherits DirXTexture

    Private m_bmp As System.Drawing.Bitmap
    Private m_at As Boolean

    ' costruttori
    Public Sub New(ByVal bmp As Bitmap)
        Me.m_bmp = bmp
        Me.m_at = False
    End Sub
    Public Sub New(ByVal bmp As Bitmap, ByVal at As Boolean)
        Me.m_bmp = bmp
        Me.m_at = at
    End Sub
    ' costruttore di clone
    Friend Sub New(ByVal e As DirXTexBitmap)
        MyBase.New(e)
        ' The clone refers to the same Bitmap object as the source, not to a copy.
        Me.m_bmp = e.m_bmp
        Me.m_at = e.m_at
    End Sub

    ' da usare nel disegno come variabile per alpha > 0
    Public Overrides ReadOnly Property UsaTrasparenza() As Boolean
        Get
            ' The flag is set by the caller. The texture is built without a colour key, so only
            ' alpha already in the bitmap takes effect.
            Return Me.m_at
        End Get
    End Property

    ' crea e ritorna texture
    Protected Overrides Function TextureCrea(ByVal dev As Device) As Texture
        ' costruisce risorsa texture
        Return New Texture(dev, Me.m_bmp, Usage.None, Pool.Managed)
    End Function

    ' clone
    Public Overrides Function Clone() As DirXTexture
        Return New DirXTexBitmap(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTexBitmap) Then Return False
        Dim a As DirXTexBitmap = DirectCast(obj, Global.MideVan.DirXTexBitmap)
        ' Two instances built from the same Bitmap object compare equal.
        If Not (Object.Equals(Me.m_bmp, a.m_bmp)) Then Return False
        If Me.m_at <> a.m_at Then Return False
        Return True
    End Function
End Class

' texture implementata a immagine BELNEREN
Public NotInheritable Class DirXTexImgBELNEREN
    Inherits DirXTexture

    Private m_img As Risorse.NomeImmagine
    Private m_at As Boolean
    Private m_ct As Color           ' color trasparenza

    ' costruttori
    Public Sub New(ByVal img As Risorse.NomeImmagine)
        Me.m_img = img
        Me.m_at = False
        Me.m_ct = Color.Magenta
    End Sub
    ''' <summary>
    ''' As with DirXTexFile, giving a colour key is what turns transparency on.
    ''' </summary>
    Public Sub New(ByVal img As Risorse.NomeImmagine, ByVal ct As Color)
        Me.m_img = img
        Me.m_at = True
        Me.m_ct = ct
    End Sub
    ' costruttore di clone
    Friend Sub New(ByVal e As DirXTexImgBELNEREN)
        MyBase.New(e)
        Me.m_img = e.m_img
        Me.m_at = e.m_at
        Me.m_ct = e.m_ct
    End Sub

    ' da usare nel disegno come variabile per alpha > 0
    Public Overrides ReadOnly Property UsaTrasparenza() As Boolean
        Get
            Return Me.m_at
        End Get
    End Property

    ' crea e ritorna texture
    Protected Overrides Function TextureCrea(ByVal dev As Device) As Texture
        ' Stream of the embedded image. It is closed right after loading, since the texture no
        ' longer needs it.
        Dim stream As IO.Stream = Risorse.StreamImmagine(Me.m_img)
        Dim tex As Texture = Nothing
        If Me.m_at Then
            ' Same loading options as DirXTexFile, but the image is read from the resource stream.
            tex = TextureLoader.FromStream(dev, stream, 0, 0, 1, Usage.None, Format.Unknown, _
            Pool.Managed, Filter.Linear, Filter.Linear, Me.m_ct.ToArgb)
        Else
            tex = TextureLoader.FromStream(dev, stream)
        End If
        stream.Close()
        stream.Dispose()
        Return tex
    End Function

    ' clone
    Public Overrides Function Clone() As DirXTexture
        Return New DirXTexImgBELNEREN(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTexImgBELNEREN) Then Return False
        Dim a As DirXTexImgBELNEREN = DirectCast(obj, Global.MideVan.DirXTexImgBELNEREN)
        If Me.m_img <> a.m_img Then Return False
        If Me.m_at <> a.m_at Then Return False
        If Me.m_ct.ToArgb <> a.m_ct.ToArgb Then Return False
        Return True
    End Function
End Class


' texture a gradiente
Public NotInheritable Class DirXTexGradiente
    Inherits DirXTexture

    Private m_c0 As Color, m_c1 As Color
    Private m_gmm As Boolean ' fa mip map

    ' costruttori
    Public Sub New(ByVal c0 As Color, ByVal c1 As Color, ByVal gmm As Boolean)
        Me.m_c0 = c0
        Me.m_c1 = c1
        Me.m_gmm = gmm
    End Sub
    ' costruttore di clone
    Friend Sub New(ByVal e As DirXTexGradiente)
        MyBase.New(e)
        Me.m_c0 = e.m_c0
        Me.m_c1 = e.m_c1
        Me.m_gmm = e.m_gmm
    End Sub

    ' da usare nel disegno come variabile per alpha > 0
    Public Overrides ReadOnly Property UsaTrasparenza() As Boolean
        Get
            ' Reports transparency when either end colour is not fully opaque. For example, c0 =
            ' FromArgb(128, 255, 0, 0) returns True.
            If Me.m_c0.A <> 255 OrElse Me.m_c1.A <> 255 Then Return True
            Return False
        End Get
    End Property

    ' crea e ritorna texture
    Protected Overrides Function TextureCrea(ByVal dev As Device) As Texture
        Dim tex As Texture = Nothing
        If Me.m_gmm Then
            ' A level count of 0 with AutoGenerateMipMap asks for the full mip chain. Otherwise, 1
            ' gives a single level. A8R8G8B8 keeps the alpha of the gradient colours.
            tex = New Texture(dev, 256, 256, 0, Usage.AutoGenerateMipMap, Format.A8R8G8B8, Pool.Managed)
        Else
            tex = New Texture(dev, 256, 256, 1, Usage.None, Format.A8R8G8B8, Pool.Managed)
        End If
        DirX.RiempiTextureGradiente(Me.m_c0, Me.m_c1, tex)
        Return tex
    End Function

    ' clone
    Public Overrides Function Clone() As DirXTexture
        Return New DirXTexGradiente(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTexGradiente) Then Return False
        Dim a As DirXTexGradiente = DirectCast(obj, Global.MideVan.DirXTexGradiente)
        If Me.m_c0.ToArgb <> a.m_c0.ToArgb Then Return False
        If Me.m_c1.ToArgb <> a.m_c1.ToArgb Then Return False
        If Me.m_gmm <> a.m_gmm Then Return False
        Return True
    End Function
End Class

' texture casuale
Public NotInheritable Class DirXTexCasuale
    Inherits DirXTexture

    Private m_gmm As Boolean

    ' costruttore
    Public Sub New(ByVal gmm As Boolean)
        Me.m_gmm = gmm
    End Sub
    ' costruttore di clone
    Friend Sub New(ByVal e As DirXTexCasuale)
        MyBase.New(e)
        Me.m_gmm = e.m_gmm
    End Sub

    ' da usare nel disegno come variabile per alpha > 0
    Public Overrides ReadOnly Property UsaTrasparenza() As Boolean
        Get
            Return False
        End Get
    End Property

    ' crea e ritorna texture
    Protected Overrides Function TextureCrea(ByVal dev As Device) As Texture
        Dim tex As Texture = Nothing
        If Me.m_gmm Then
            ' X8R8G8B8 has no alpha channel, which is why UsaTrasparenza always returns False.
            tex = New Texture(dev, 256, 256, 0, Usage.AutoGenerateMipMap, Format.X8R8G8B8, Pool.Managed)
        Else
            tex = New Texture(dev, 256, 256, 1, Usage.None, Format.X8R8G8B8, Pool.Managed)
        End If
        ' Fills the texture with generated content, so two instances with equal fields can still
        ' look different.
        DirX.RiempiTextureCasuale(tex)
        Return tex
    End Function

    ' clone
    Public Overrides Function Clone() As DirXTexture
        Return New DirXTexCasuale(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXTexCasuale) Then Return False
        Dim a As DirXTexCasuale = DirectCast(obj, Global.MideVan.DirXTexCasuale)
        ' Only the mip-map flag is compared, so any two random textures with the same flag are
        ' equal even though their pixels differ.
        If Me.m_gmm <> a.m_gmm Then Return False
        Return True
    End Function
End Class
