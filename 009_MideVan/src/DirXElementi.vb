' Defines a hierarchy of Direct3D scene elements, built on Managed DirectX, that can be
' transformed, drawn, enclosed in a bounding sphere and hit-tested by a ray. The abstract root
' holds a bit-flag state and an info string; its public Disegna, IntersecaRaggio and HaLimiti test
' the Nascosto, Intangibile and IgnoraLimiti flags before handing work to protected Ele*
' overrides. Mesh-based elements create their Direct3D mesh lazily through MeshPredisponi on the
' first draw, hit test or sphere request. They cache the mesh's object-space bounding sphere, and
' they rebuild both when the draw options set DevRegen. Each draw uses the element's local matrix
' as its world matrix, followed by the transform in the draw options when TrasfApplica is set. Two
' concrete types are provided: a box built from three lengths and a mesh loaded from a file
' together with its materials and textures.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElemento                                             --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElemento
    Implements System.ICloneable
    '
    '  --  --  --  --  --  --  --
    '  --  DirXElemento  VARIABILI PRIVATE  --
    '  --  --  --  --  --  --  --
    '
    ' --  Dati  -- 
    Private m_st As DirX.EleStato
    ''' <summary>
    ''' Free-form info string. It is stored as given, copied by the copy constructor and exposed
    ''' through InfoStringa, and no code shown here interprets it.
    ''' </summary>
    Private m_is As String
    '
    '  --  --  --  --  --  --  --  --  --  --  --  --
    '  --  DirXElemento  METODI MUST OVERRIDE PROTETTI DELL'OGGETTO  --
    '  --  --  --  --  --  --  --  --  --  --  --  --
    '
    ' --  Gestione e disegno  -- 
    Protected MustOverride ReadOnly Property EleHaLimiti() As Boolean                                                                                     '  Richiede se ha definiti i limite
    ''' <summary>
    ''' The four Ele* members are the contract a concrete element fills in. The public wrappers
    ''' below call them only after the state flags allow it, so overrides need not check Nascosto,
    ''' Intangibile or IgnoraLimiti themselves.
    ''' </summary>
    Protected MustOverride Sub EleTrasforma(ByVal tr As G3dTrasf)                                                                                         '  Trasforma l'Elemento
    ''' <summary>
    ''' Called by Disegna only when the element is not Nascosto. It must set the device world matrix
    ''' and render states it needs, because Disegna does not set them first.
    ''' </summary>
    Protected MustOverride Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, ByVal opzd As DirX.OpzDisegno)                           '  Disegna l'Elemento
    ''' <summary>
    ''' Ray test with the ray given by origin pr and direction vr. It returns True and writes the
    ''' hit point into pi; on False, pi should be treated as unspecified.
    ''' </summary>
    Protected MustOverride Function EleIntersecaRaggio(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByVal pr As Vector3, ByVal vr As Vector3, ByRef pi As Vector3) As Boolean
    ''' <summary>
    ''' Writes the bounding sphere centre and radius in the coordinates used for drawing. Overrides
    ''' here leave c and r untouched when the mesh cannot be prepared, so callers see whatever
    ''' values they passed in.
    ''' </summary>
    Public MustOverride Sub SferaCircoscritta(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByRef c As Vector3, ByRef r As Single)           '  Richiede sfera circoscritta
    ' --  Clona  -- 
    Public MustOverride Function Clone() As DirXElemento
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_st = DirX.EleStato.Nessuno
        ' The default element has no flags set and an empty info string, the same values the
        ' single-argument constructor uses for the string.
        m_is = String.Empty
    End Sub
    ''' <summary>
    ''' State only; the info string starts empty.
    ''' </summary>
    Public Sub New(ByVal st As DirX.EleStato)
        ' --  Dati  -- 
        m_st = st
        m_is = String.Empty
    End Sub
    ''' <summary>
    ''' sinf is stored as is, including Nothing if that is passed.
    ''' </summary>
    Public Sub New(ByVal st As DirX.EleStato, ByVal sinf As String)
        ' --  Dati  -- 
        m_st = st
        m_is = sinf
    End Sub
    ''' <summary>
    ''' Copy constructor used by the Clone chains of subclasses. It copies only the state flags and
    ''' the info string.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElemento)
        ' --  Dati  -- 
        m_st = e.m_st
        m_is = e.m_is
    End Sub
    '
    '  --  --  --  --  --  --  --
    '  --  Proprietà Pubbliche  --
    '  --  --  --  --  --  --  --
    '
    Public ReadOnly Property HaLimiti() As Boolean
        Get
            ' A hidden element, or one flagged to ignore bounds, reports no bounds whatever the
            ' subclass says. This also stops Disegna from drawing its bounding sphere.
            If StatoVerifica(DirX.EleStato.IgnoraLimiti) OrElse StatoVerifica(DirX.EleStato.Nascosto) Then Return False
            ' Otherwise the concrete type decides; both concrete types here always answer True.
            Return EleHaLimiti
        End Get
    End Property
    ''' <summary>
    ''' Friend access lets code in the same assembly replace the whole flag set at once, bypassing
    ''' StatoAggiungi and StatoElimina.
    ''' </summary>
    Friend Property Stato() As DirX.EleStato
        Get
            Return m_st
        End Get
        Set(ByVal value As DirX.EleStato)
            m_st = value
        End Set
    End Property
    Friend Property InfoStringa() As String
        Get
            Return m_is
        End Get
        Set(ByVal value As String)
            m_is = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --
    '  --  Metodi Pubblici   --
    '  --  --  --  --  --  --  --
    '
    Public Sub Trasforma(ByVal tr As G3dTrasf)
        ' Forwards unchanged. Unlike Disegna and IntersecaRaggio, no state flag blocks a
        ' transform, so hidden elements still move.
        EleTrasforma(tr)
    End Sub
    Public Sub Disegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, ByVal opzd As DirX.OpzDisegno)
        ' nvert and nind are filled by the line set-up call below and passed as the counts for the
        ' indexed draw.
        Dim nvert As Integer, nind As Integer
        Dim pc As Vector3, rc As Single
        ' Hidden elements draw nothing, neither the body nor the bounds sphere.
        If StatoVerifica(DirX.EleStato.Nascosto) Then Exit Sub
        EleDisegna(dis, ris, opzd)
        ' The sphere is drawn after the body and only if the options ask for bounds and HaLimiti
        ' is True. For the mesh types, the SferaCircoscritta call reuses the mesh already prepared
        ' by EleDisegna.
        If opzd.LimitiDisegna AndAlso HaLimiti Then
            SferaCircoscritta(dis, opzd, pc, rc)
            '
            DirX.BCImpostaLineeSferaMondo(dis, pc, rc, nvert, nind)
            ' Switches to wireframe in the bounds colour; the state set here stays on the device
            ' after this method returns.
            DirX.ImpostaWireFrame(dis.Device, opzd.LimitiColore)
            ' The sphere centre from SferaCircoscritta is already in world coordinates, so the
            ' world matrix left by EleDisegna is replaced with identity to avoid transforming it
            ' twice.
            dis.Device.Transform.World = Matrix.Identity
            dis.Device.DrawIndexedPrimitives( _
            PrimitiveType.LineList, _
            0, _
            0, nvert, _
            0, nind)
        End If
    End Sub
    ''' <summary>
    ''' Public ray test. Elements flagged Intangibile or Nascosto never report a hit, even if the
    ''' ray crosses their geometry.
    ''' </summary>
    Public Function IntersecaRaggio(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByVal pr As Vector3, ByVal vr As Vector3, ByRef pi As Vector3) As Boolean
        If StatoVerifica(DirX.EleStato.Intangibile) OrElse StatoVerifica(DirX.EleStato.Nascosto) Then Return False
        Return EleIntersecaRaggio(dis, opzd, pr, vr, pi)
    End Function
    ''' <summary>
    ''' True only when every bit of s is set in the state. Example: if s combines two flags and the
    ''' state holds just one of them, the masked value differs from s and the result is False.
    ''' </summary>
    Public Function StatoVerifica(ByVal s As DirX.EleStato) As Boolean
        If (m_st And s) = s Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Bitwise OR adds the flags of s and leaves all other flags as they are; adding a flag already
    ''' present changes nothing.
    ''' </summary>
    Friend Sub StatoAggiungi(ByVal s As DirX.EleStato)
        m_st = m_st Or s
    End Sub
    ''' <summary>
    ''' Clears the bits of s by ANDing with their complement. The work is done on Byte values and
    ''' the result is converted back to EleStato.
    ''' </summary>
    Friend Sub StatoElimina(ByVal s As DirX.EleStato)
        m_st = CType((CType(m_st, Byte) And (Not CType(s, Byte))), DirX.EleStato)
    End Sub
    ''' <summary>
    ''' Empty at this level. Mesh subclasses override it to release their Direct3D mesh and call the
    ''' base first.
    ''' </summary>
    Public Overridable Sub EliminaRisorse()
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison accepts any non-null DirXElemento. It does not compare state or info
        ' string, so equality is decided entirely by the field checks in each subclass override,
        ' each of which calls this first.
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElemento = False Then Return False
        Dim ele As DirXElemento = CType(obj, DirXElemento)
        '
        ' --  Definisci caso  -- 
        Return True
    End Function
    '
    '  --  --  --  --  --  --  --  --
    '  --  Implementazione Interfacce  --
    '  --  --  --  --  --  --  --  --
    '
    ' --  ICloneable  -- 
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        ' The untyped ICloneable entry returns the same deep-enough copy as the typed Clone of the
        ' concrete class.
        Return Clone()
    End Function
    '
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElementoMesh                                           --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElementoMesh
    Inherits DirXElemento
    '
    '  --  --  --  --  --  --  --
    '  --  DirXElementoMesh  VARIABILI PRIVATE  --
    '  --  --  --  --  --  --  --
    '
    ' --  Dati  -- 
    Private m_ms As Mesh                                                        '  Mesh 
    ''' <summary>
    ''' Bounding sphere of the mesh in object space, computed once per mesh creation and transformed
    ''' by the current world matrix whenever it is requested.
    ''' </summary>
    Private m_scc As Vector3                                                    '  Sfera circoscritta centro
    Private m_scr As Single                                                     '  Sfera circoscritta raggio
    ''' <summary>
    ''' When True, MeshDisegna overlays the mesh edges in m_cwf after the solid pass.
    ''' </summary>
    Private m_dwf As Boolean                                                    '  DrawWireFrame
    Private m_cwf As System.Drawing.Color                                       '  Colore WireFrame
    '
    '  --  --  --  --  --  --  --  --  --  --  --  --  --
    '  --  DirXElementoMesh  METODI MUST OVERRIDE PROTETTI DELL'OGGETTO  --
    '  --  --  --  --  --  --  --  --  --  --  --  --  --
    '
    ' --  Gestione e disegno  -- 
    Protected MustOverride Function EleMeshCreaMesh(ByVal dev As Device) As Mesh                           '  Crea mesh da disegnare
    ''' <summary>
    ''' Returns the matrix used both for drawing and for the ray test and bounding sphere, so all
    ''' three stay in the same space.
    ''' </summary>
    Protected MustOverride Function EleMeshCreaMatriceMondo(ByVal opzd As DirX.OpzDisegno) As Matrix        '  Crea matrice mondo 
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_ms = Nothing
        ' Assigning Nothing to a Vector3 gives the zero vector; the sphere stays zero until a mesh
        ' is created.
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = False
        m_cwf = Drawing.Color.Black
    End Sub
    ''' <summary>
    ''' Wireframe is off and black by default; only the four-argument constructor sets it.
    ''' </summary>
    Public Sub New(ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_ms = Nothing
        m_scc = Nothing
        m_dwf = False
        m_cwf = Drawing.Color.Black
        m_scr = 0.0F                                                            '  Sfera circoscritta raggio
    End Sub
    Public Sub New(ByVal dwf As Boolean, ByVal cwf As System.Drawing.Color, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_ms = Nothing
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = dwf
        m_cwf = cwf
    End Sub
    ''' <summary>
    ''' Copies the flags and wireframe settings but not the mesh or sphere. A clone therefore starts
    ''' without device resources and builds its own mesh on first use, so disposing one copy's mesh
    ''' does not affect another.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElementoMesh)
        MyBase.new(e)
        ' --  Dati  -- 
        m_ms = Nothing
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = e.m_dwf
        m_cwf = e.m_cwf
    End Sub
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Pubbliche  --
    '  --  --  --  --  --  --
    '
    Public Property WireFrameAttiva() As Boolean
        Get
            Return m_dwf
        End Get
        Set(ByVal value As Boolean)
            m_dwf = value
        End Set
    End Property
    Public Property WireFrameColore() As System.Drawing.Color
        Get
            Return m_cwf
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_cwf = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Protette  --
    '  --  --  --  --  --  --
    '
    Protected ReadOnly Property DatiMesh() As Mesh
        Get
            ' Gives subclasses read access to the cached mesh; it is Nothing until MeshPredisponi
            ' has succeeded and again after MeshElimina.
            Return m_ms
        End Get
    End Property
    '
    '  --  --  --  --  --  --
    '  --  Metodi Privati  --
    '  --  --  --  --  --  --
    '
    Private Function MeshCrea(ByVal dev As Device) As Boolean
        ' --  Crea mesh  -- 
        m_ms = EleMeshCreaMesh(dev)
        ' A subclass may return Nothing to signal it cannot build a mesh. The sphere is then left
        ' as it was, and every caller of MeshPredisponi skips its work.
        If m_ms Is Nothing Then Return False
        ' --  Calcola limiti e sfera circoscritta  -- 
        Call DirX.SferaCircoscritta(m_ms, m_scc, m_scr)
        '
        Return True
    End Function
    Protected Sub MeshElimina()
        ' Disposes the mesh and resets the sphere in one step so that a missing mesh and a zero
        ' sphere always go together. Calling it twice is harmless because of the Nothing check.
        If m_ms Is Nothing = False Then m_ms.Dispose() : m_ms = Nothing : m_scc = Nothing : m_scr = 0.0F
    End Sub
    ''' <summary>
    ''' Lazy creation point used by drawing, the ray test and the bounding sphere. It returns True
    ''' only when a usable mesh exists afterwards.
    ''' </summary>
    Protected Function MeshPredisponi(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno) As Boolean
        ' --  Rigenera  -- 
        If opzd.DevRegen Then
            ' With DevRegen set, the mesh is rebuilt on every call, not just once. Each of
            ' EleDisegna, EleIntersecaRaggio and SferaCircoscritta recreates it while the flag
            ' stays set.
            MeshElimina()
            Return MeshCrea(dis.Device)
        End If
        ' --  Se mesh già creata  -- 
        If m_ms Is Nothing = False Then Return True
        ' --  Crea mesh  -- 
        Return MeshCrea(dis.Device)
    End Function
    ''' <summary>
    ''' Precondition: MeshPredisponi must have returned True and the world matrix and material must
    ''' already be set, because this draws subset 0 of the cached mesh directly.
    ''' </summary>
    Protected Sub MeshDisegna(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno)
        ' --  Disegna mesh  -- 
        m_ms.DrawSubset(0)
        ' The wireframe pass reuses the same world matrix as the solid pass, so the edges line up
        ' with the faces.
        If m_dwf Then DirX.DisegnaMeshWireFrame(dis.Device, m_ms, m_cwf)
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Protetti Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    ' --  Gestione e disegno  -- 
    Protected Overrides Function EleIntersecaRaggio(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByVal pr As Microsoft.DirectX.Vector3, ByVal vr As Microsoft.DirectX.Vector3, ByRef pi As Microsoft.DirectX.Vector3) As Boolean
        ' --  Se mesh non creata  -- 
        If MeshPredisponi(dis, opzd) = False Then Return False
        ' --  Verifica raggio con sfera  -- 
        Dim mw, invmw As Matrix
        ' res is the raw mesh hit; rese becomes True only after the hit point has been
        ' reconstructed and brought back to world space.
        Dim res, rese As Boolean
        Dim ris As IntersectInformation
        ' Built from the same options as drawing, so the hit is tested against the geometry as it
        ' is shown.
        mw = EleMeshCreaMatriceMondo(opzd)                                      '  Crea matrice mondo
        invmw = Matrix.Invert(mw)                                               '  Crea inversa matrice mondo
        ' The point needs TransformCoordinate to include the translation; the direction uses
        ' TransformNormal so translation does not shift it.
        pr = Vector3.TransformCoordinate(pr, invmw)                             '  Trasforma raggio: siccome posizione e direzione 
        vr = Vector3.TransformNormal(vr, invmw)                                 '  descritti in Coordinate Oggetto, li trasformo con l'inversa della  
        ' Mesh.Intersect reports the nearest hit with its face and the barycentric U and V used
        ' below.
        res = m_ms.Intersect(pr, vr, ris)                                       '  matrice mondo della mesh
        If res = False Then Return False
        '
        Try                                                                     '  Calcola punto intersezione nello spazio oggetto, lo isola per evitare
            Dim pp() As CustomVertex.PositionOnly                               '  disegni errati e lo trasforma in coordinate mondo
            ' Returns the three vertices of the hit face; any failure here or in the indexing
            ' below is caught and reported as no hit.
            pp = DirX.VerticiIntersezione(m_ms, ris)                            '  Recupera vertici della mesh che formano la superficie 
            ' Barycentric interpolation p0 + U·(p1−p0) + V·(p2−p0). For example, with p0=(0,0,0),
            ' p1=(2,0,0), p2=(0,2,0), U=0.25 and V=0.5, X is 0 + 2·0.25 + 0 = 0.5 and Y is 0 + 0 +
            ' 2·0.5 = 1, giving (0.5, 1, 0).
            pi.X = pp(0).X + (pp(1).X - pp(0).X) * ris.U + (pp(2).X - pp(0).X) * ris.V
            pi.Y = pp(0).Y + (pp(1).Y - pp(0).Y) * ris.U + (pp(2).Y - pp(0).Y) * ris.V
            pi.Z = pp(0).Z + (pp(1).Z - pp(0).Z) * ris.U + (pp(2).Z - pp(0).Z) * ris.V
            ' The interpolated point is in object space; the forward world matrix returns it to
            ' the same space as the input ray.
            pi = Vector3.TransformCoordinate(pi, mw)                            '  a cui appartiene il punto di intersezione della mesh, trasforma il  
            rese = True                                                         '  punto di intersezione in coordinate mondo
        Catch ex As Exception
            ' Any exception while reading vertices turns into a plain miss; pi may already hold a
            ' partly written object-space point.
            Return False
        End Try
        '
        Return rese
    End Function
    ''' <summary>
    ''' Transforms the cached object-space sphere into drawing coordinates on each call, so a
    ''' changed local matrix or option transform is reflected at once.
    ''' </summary>
    Public Overrides Sub SferaCircoscritta(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByRef c As Microsoft.DirectX.Vector3, ByRef r As Single)
        ' --  Se mesh non creata  -- 
        If MeshPredisponi(dis, opzd) = False Then Exit Sub
        ' --  Crea matrice mondo  -- 
        Dim mm As Matrix
        ' The same matrix as EleDisegna, so the bounds drawn by Disegna wrap the body exactly.
        mm = EleMeshCreaMatriceMondo(opzd)
        '
        c = Vector3.TransformCoordinate(m_scc, mm)
        ' The radius is scaled by the mean length of the three transformed axes of the world
        ' matrix. With a uniform scale of 2 the axes are 2, 2, 2 long, so a local radius of 5
        ' becomes 5·6/3 = 10; a rotation leaves it unchanged.
        r = m_scr * ScalaMediaAssi(mm)
    End Sub
    ''' <summary>
    ''' Releases the base resources first, then the mesh. The element stays usable, because the next
    ''' draw recreates the mesh through MeshPredisponi.
    ''' </summary>
    Public Overrides Sub EliminaRisorse()
        MyBase.EliminaRisorse()
        MeshElimina()
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Every Equals in the hierarchy calls its base first, so each level adds its own field
        ' checks on top of the checks above it.
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElementoMesh = False Then Return False
        Dim ele As DirXElementoMesh = CType(obj, DirXElementoMesh)
        '
        ' --  Verifica dati  -- 
        If m_dwf <> ele.m_dwf Then Return False
        ' Colours are compared by ARGB value, so a named colour and an unnamed colour with the
        ' same components count as equal.
        If m_cwf.ToArgb <> ele.m_cwf.ToArgb Then Return False
        '
        Return True
    End Function
    '
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElementoMeshColori                                     --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElementoMeshColori
    Inherits DirXElementoMesh
    '
    ' --  Dati  -- 
    Private m_col0, m_col1 As System.Drawing.Color                              '  Colore 0 - 1
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_col0 = Drawing.Color.White
        ' Both colours default to white. This constructor and the next chain to
        ' DirXElementoMesh.New(), which leaves the state at Nessuno and the info string empty.
        m_col1 = Drawing.Color.White
    End Sub
    ''' <summary>
    ''' Sets only the two colours; state and info string keep the parameterless defaults.
    ''' </summary>
    Public Sub New(ByVal col0 As System.Drawing.Color, ByVal col1 As System.Drawing.Color)
        ' --  Dati  -- 
        m_col0 = col0
        m_col1 = col1
    End Sub
    ''' <summary>
    ''' Passes state and info to the mesh base; wireframe stays off and black.
    ''' </summary>
    Public Sub New(ByVal col0 As System.Drawing.Color, ByVal col1 As System.Drawing.Color, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_col0 = col0
        m_col1 = col1
    End Sub
    ''' <summary>
    ''' Copies both colours along with everything the mesh copy constructor copies; the mesh itself
    ''' is not shared.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElementoMeshColori)
        MyBase.new(e)
        ' --  Dati  -- 
        m_col0 = e.m_col0
        m_col1 = e.m_col1
    End Sub
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Protette  --
    '  --  --  --  --  --  --
    '
    Protected Property Colore0() As System.Drawing.Color
        Get
            Return m_col0
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_col0 = value
        End Set
    End Property
    Protected Property Colore1() As System.Drawing.Color
        Get
            Return m_col1
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_col1 = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElementoMeshColori = False Then Return False
        Dim ele As DirXElementoMeshColori = CType(obj, DirXElementoMeshColori)
        '
        ' --  Verifica dati  -- 
        If m_col0.ToArgb <> ele.m_col0.ToArgb Then Return False
        ' Both colours must match by ARGB value for the elements to be equal.
        If m_col1.ToArgb <> ele.m_col1.ToArgb Then Return False
        '
        Return True
    End Function
    '
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElementoMeshMateriale                                  --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElementoMeshMateriale
    Inherits DirXElementoMesh
    '
    ' --  Dati  -- 
    Private m_col As System.Drawing.Color                                       '  Colore
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_col = Drawing.Color.White
    End Sub
    ''' <summary>
    ''' The colour only; the implicit base call leaves state Nessuno, an empty info string and
    ''' wireframe off.
    ''' </summary>
    Public Sub New(ByVal col As System.Drawing.Color)
        ' --  Dati  -- 
        m_col = col
    End Sub
    ''' <summary>
    ''' Passes state and info through DirXElementoMesh, leaving wireframe off and black.
    ''' </summary>
    Public Sub New(ByVal col As System.Drawing.Color, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_col = col

    End Sub
    ''' <summary>
    ''' Copies the colour; the clone builds its own mesh on first use.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElementoMeshMateriale)
        MyBase.new(e)
        ' --  Dati  -- 
        m_col = e.m_col
    End Sub
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Protette  --
    '  --  --  --  --  --  --
    '
    Protected Property Colore() As System.Drawing.Color
        Get
            ' Exposed only to subclasses, which pass it when setting the solid material before
            ' drawing.
            Return m_col
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_col = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElementoMeshMateriale = False Then Return False
        Dim ele As DirXElementoMeshMateriale = CType(obj, DirXElementoMeshMateriale)
        '
        ' --  Verifica dati  -- 
        If m_col.ToArgb <> ele.m_col.ToArgb Then Return False
        ' Reached only when the colour and all base-level fields match.
        Return True
    End Function
    '
End Class


'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElementoMeshMatrice                                    --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElementoMeshMatrice
    Inherits DirXElementoMesh
    '
    '  --  --  --  --  --  --  --
    '  --  DirXElementoMeshMatrice  VARIABILI PRIVATE  --
    '  --  --  --  --  --  --  --
    '
    ' --  Dati  -- 
    Private m_mlm As Matrix                                                     '  Matrice locale  
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_mlm = Matrix.Identity
    End Sub
    ''' <summary>
    ''' m is stored as the local matrix; the implicit base constructors leave state Nessuno and
    ''' wireframe off.
    ''' </summary>
    Public Sub New(ByVal m As Matrix)
        ' --  Dati  -- 
        m_mlm = m
    End Sub
    ''' <summary>
    ''' The local matrix starts as identity, so the mesh is drawn at its object-space placement
    ''' until transformed.
    ''' </summary>
    Public Sub New(ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_mlm = Matrix.Identity

    End Sub
    ''' <summary>
    ''' Stores m and passes state and info to the mesh base.
    ''' </summary>
    Public Sub New(ByVal m As Matrix, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_mlm = m
    End Sub
    ''' <summary>
    ''' Copies the local matrix by value, so later transforms of the clone do not move the original.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElementoMeshMatrice)
        MyBase.new(e)
        ' --  Dati  -- 
        m_mlm = e.m_mlm
    End Sub
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Protette  --
    '  --  --  --  --  --  --
    '
    Protected Property MatriceMondo() As Matrix
        Get
            ' Named MatriceMondo but holds only the local matrix; the full world matrix adds the
            ' option transform in EleMeshCreaMatriceMondo.
            Return m_mlm
        End Get
        Set(ByVal value As Matrix)
            m_mlm = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Protetti Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)
        ' Right-multiplies, so with Direct3D row vectors the new transform applies after
        ' everything already accumulated. The cached object-space sphere stays valid and needs no
        ' rebuild.
        m_mlm *= DirX.LHTrasfGenerica(tr)
    End Sub
    ''' <summary>
    ''' World = local, then the option transform when TrasfApplica is set; both drawing and picking
    ''' go through here.
    ''' </summary>
    Protected Overrides Function EleMeshCreaMatriceMondo(ByVal opzd As DirX.OpzDisegno) As Matrix
        Dim mw As Matrix
        mw = m_mlm
        ' Order matters: the option transform is applied last, on top of the element's own
        ' placement.
        If opzd.TrasfApplica Then mw *= opzd.TrasfD3D
        Return mw
    End Function

    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElementoMeshMatrice = False Then Return False
        Dim ele As DirXElementoMeshMatrice = CType(obj, DirXElementoMeshMatrice)
        '
        ' --  Verifica dati  -- 
        If m_mlm <> ele.m_mlm Then Return False
        Return True
    End Function
    '
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElementoMeshMatriceMateriale                           --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElementoMeshMatriceMateriale
    Inherits DirXElementoMeshMatrice
    '
    ' --  Dati  -- 
    Private m_col As System.Drawing.Color                                       '  Colore
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_col = Drawing.Color.White
    End Sub
    ''' <summary>
    ''' Passes the matrix to DirXElementoMeshMatrice.New(m) and stores the colour; state defaults to
    ''' Nessuno.
    ''' </summary>
    Public Sub New(ByVal m As Matrix, ByVal col As System.Drawing.Color)
        MyBase.New(m)
        ' --  Dati  -- 
        m_col = col
    End Sub
    ''' <summary>
    ''' The full constructor used by the box when state and info are given.
    ''' </summary>
    Public Sub New(ByVal m As Matrix, ByVal col As System.Drawing.Color, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(m, st, sinf)
        ' --  Dati  -- 
        m_col = col
    End Sub
    ''' <summary>
    ''' Copies the colour after the matrix and mesh-level settings have been copied by the base
    ''' chain.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElementoMeshMatriceMateriale)
        MyBase.new(e)
        ' --  Dati  -- 
        m_col = e.m_col
    End Sub
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Protette  --
    '  --  --  --  --  --  --
    '
    Protected Property Colore() As System.Drawing.Color
        Get
            ' Passed by the box to ImpostaMaterialeSolido each time it draws.
            Return m_col
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_col = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Matrix, wireframe settings and colour must all match through the chained checks before
        ' this colour check runs.
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElementoMeshMatriceMateriale = False Then Return False
        Dim ele As DirXElementoMeshMatriceMateriale = CType(obj, DirXElementoMeshMatriceMateriale)
        '
        ' --  Verifica dati  -- 
        If m_col.ToArgb <> ele.m_col.ToArgb Then Return False
        Return True
    End Function
    '
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXElementoMeshTexture                                    --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Public MustInherit Class DirXElementoMeshTexture
    Inherits DirXElementoMesh
    '
    ' --  Dati  -- 
    Private m_u0, m_u1 As Single                                    'U0,U1
    ''' <summary>
    ''' Texture coordinate range in U and V.
    ''' </summary>
    Private m_v0, m_v1 As Single                                    'V0,V1
    '
    '  --  --  --  --  --  --
    '  --  Costruttori  --  --
    '  --  --  --  --  --  --
    '
    Public Sub New()
        ' --  Dati  -- 
        m_u0 = 0.0F : m_u1 = 1.0F
        ' Defaults span the whole texture once, 0 to 1 on both axes.
        m_v0 = 0.0F : m_v1 = 1.0F
    End Sub
    ''' <summary>
    ''' Values are stored as given; nothing here checks that u0 &lt; u1 or v0 &lt; v1.
    ''' </summary>
    Public Sub New(ByVal u0 As Single, ByVal u1 As Single, ByVal v0 As Single, ByVal v1 As Single)
        ' --  Dati  -- 
        m_u0 = u0 : m_u1 = u1
        m_v0 = v0 : m_v1 = v1
    End Sub
    ''' <summary>
    ''' Same range handling, with state and info passed to the mesh base.
    ''' </summary>
    Public Sub New(ByVal u0 As Single, ByVal u1 As Single, ByVal v0 As Single, ByVal v1 As Single, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        m_u0 = u0 : m_u1 = u1
        m_v0 = v0 : m_v1 = v1

    End Sub
    ''' <summary>
    ''' Copies the four coordinates; the mesh is rebuilt for the clone.
    ''' </summary>
    Protected Sub New(ByVal e As DirXElementoMeshTexture)
        MyBase.new(e)
        ' --  Dati  -- 
        m_u0 = e.m_u0 : m_u1 = e.m_u1
        m_v0 = e.m_v0 : m_v1 = e.m_v1
    End Sub
    '
    '  --  --  --  --  --  --
    '  --  Proprietà Protette  --
    '  --  --  --  --  --  --
    '
    Protected Property U0() As Single
        Get
            ' The range is exposed only to subclasses, which decide how to map it onto their mesh.
            Return m_u0
        End Get
        Set(ByVal value As Single)
            m_u0 = value
        End Set
    End Property
    Protected Property U1() As Single
        Get
            Return m_u1
        End Get
        Set(ByVal value As Single)
            m_u1 = value
        End Set
    End Property
    Protected Property V0() As Single
        Get
            Return m_v0
        End Get
        Set(ByVal value As Single)
            m_v0 = value
        End Set
    End Property
    Protected Property V1() As Single
        Get
            Return m_v1
        End Get
        Set(ByVal value As Single)
            m_v1 = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The four coordinates are compared with exact Single equality after the base checks.
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXElementoMeshTexture = False Then Return False
        Dim ele As DirXElementoMeshTexture = CType(obj, DirXElementoMeshTexture)
        '
        ' --  Verifica dati  -- 
        If m_u0 <> ele.m_u0 Then Return False
        If m_u1 <> ele.m_u1 Then Return False
        If m_v0 <> ele.m_v0 Then Return False
        If m_v1 <> ele.m_v1 Then Return False
        Return True
    End Function
    '
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXEleParallelepipedo  Private                            --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Friend NotInheritable Class DirXEleParallelepipedo
    Inherits DirXElementoMeshMatriceMateriale
    '
    ' --  Dati  -- 
    Dim m_lx As Double                                                                  '  Lx
    ''' <summary>
    ''' The three lengths are kept as Double and converted to Single only when the box mesh is
    ''' built.
    ''' </summary>
    Dim m_ly As Double                                                                  '  Ly
    Dim m_lz As Double                                                                  '  Lz
    ''' <summary>
    ''' When True, box edge lines are drawn in the wireframe colour, but only while the full
    ''' wireframe overlay is off.
    ''' </summary>
    Dim m_eb As Boolean                                                                 '  Edges strutture visibile
    '
    '  --  --  --  --  --  --  --  --
    '  --  Costruttori  --
    '  --  --  --  --  --  --  --  --
    '
    Friend Sub New(ByVal cen As G3dPunto, ByVal lx As Double, ByVal ly As Double, ByVal lz As Double, ByVal col As System.Drawing.Color)
        ' The centre point is turned into a roto-translation with no rotation part supplied, and
        ' that matrix becomes the local matrix.
        MyBase.New(DirX.LHTrasfRotoTraslazione(New G3dRotPos(cen)), col)
        m_lx = lx
        m_ly = ly
        m_lz = lz
        m_eb = False
    End Sub
    ''' <summary>
    ''' The position and rotation in pos fix the local matrix; eb chooses whether edges are drawn.
    ''' </summary>
    Friend Sub New(ByVal pos As G3dRotPos, ByVal lx As Double, ByVal ly As Double, ByVal lz As Double, ByVal col As System.Drawing.Color, ByVal eb As Boolean)
        MyBase.New(DirX.LHTrasfRotoTraslazione(pos), col)
        m_lx = lx
        m_ly = ly
        m_lz = lz
        m_eb = eb
    End Sub
    ''' <summary>
    ''' Like the centre-only form, with edges, state and info also set.
    ''' </summary>
    Friend Sub New(ByVal cen As G3dPunto, ByVal lx As Double, ByVal ly As Double, ByVal lz As Double, ByVal col As System.Drawing.Color, ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(DirX.LHTrasfRotoTraslazione(New G3dRotPos(cen)), col, st, sinf)
        m_lx = lx
        m_ly = ly
        m_lz = lz
        m_eb = eb
    End Sub
    ''' <summary>
    ''' Most complete form: placement from pos, sizes, colour, edge flag, state and info.
    ''' </summary>
    Friend Sub New(ByVal pos As G3dRotPos, ByVal lx As Double, ByVal ly As Double, ByVal lz As Double, ByVal col As System.Drawing.Color, ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(DirX.LHTrasfRotoTraslazione(pos), col, st, sinf)
        m_lx = lx
        m_ly = ly
        m_lz = lz
        m_eb = eb
    End Sub
    ''' <summary>
    ''' Copies the sizes and the edge flag on top of the inherited copy; the mesh is rebuilt for the
    ''' clone.
    ''' </summary>
    Friend Sub New(ByVal e As DirXEleParallelepipedo)
        MyBase.new(e)
        m_lx = e.m_lx
        m_ly = e.m_ly
        m_lz = e.m_lz
        m_eb = e.m_eb
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Protetti Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Protected Overrides Function EleMeshCreaMesh(ByVal dev As Microsoft.DirectX.Direct3D.Device) As Mesh
        ' Mesh.Box takes width, height and depth in that order, so Lx is the D3D X size, Lz the
        ' height along D3D Y and Ly the depth along D3D Z. The box is centred on the object-space
        ' origin.
        Return Mesh.Box(dev, Convert.ToSingle(m_lx), Convert.ToSingle(m_lz), Convert.ToSingle(m_ly))
    End Function
    ''' <summary>
    ''' A box always has bounds, so HaLimiti is decided only by the state flags.
    ''' </summary>
    Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Draw sequence: prepare the mesh, set the world matrix, set the solid material in Colore,
    ''' draw the solid and its optional wireframe, then the optional edges.
    ''' </summary>
    Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, ByVal opzd As DirX.OpzDisegno)
        ' --  Crea mesh se non ancora creata  -- 
        If MeshPredisponi(dis, opzd) = False Then Exit Sub
        '
        Dim nvert, nind As Integer
        '  --  Calcola matrice mondo  -- 
        dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)
        '  --  Imposta superfici  -- 
        Call DirX.ImpostaMaterialeSolido(dis.Device, opzd, Colore)
        '  --  Disegna  -- 
        MeshDisegna(dis, opzd)
        '  --  Disegna Edges  -- 
        If m_eb AndAlso WireFrameAttiva = False Then
            ' Edge lines are only drawn when the full wireframe is off, since the wireframe pass
            ' already traces the mesh edges. They reuse the world matrix set above, so the lines
            ' follow the box's placement. The lengths are passed in their X, Y, Z meaning and
            ' nvert and nind return the counts for the draw.
            DirX.BCImpostaLineeParallelepipedo(dis, m_lx, m_ly, m_lz, nvert, nind)
            ' Edges use the wireframe colour even though the wireframe overlay is off.
            DirX.ImpostaWireFrame(dis.Device, WireFrameColore)
            dis.Device.DrawIndexedPrimitives( _
            PrimitiveType.LineList, _
            0, _
            0, nvert, _
            0, nind)
        End If
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Clone() As DirXElemento
        ' Uses the copy constructor chain, so the clone shares no Direct3D resources with the
        ' original.
        Return New DirXEleParallelepipedo(Me)
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXEleParallelepipedo = False Then Return False
        Dim ele As DirXEleParallelepipedo = CType(obj, DirXEleParallelepipedo)
        '
        ' --  Verifica dati  -- 
        If m_lx <> ele.m_lx Then Return False
        If m_ly <> ele.m_ly Then Return False
        If m_lz <> ele.m_lz Then Return False
        If m_eb <> ele.m_eb Then Return False
        ' Equal only when sizes and edge flag match as well as every inherited field.
        Return True
    End Function
End Class

'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
'  --              DirXEleFileX  Private                                      --
'  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --  --
<Serializable()> _
Friend NotInheritable Class DirXEleFileX
    Inherits DirXElemento
    '
    ' --  Dati  -- 
    Private m_mlm As Matrix                                                                         '  Matrice locale
    ''' <summary>
    ''' The file name is reloaded whenever the mesh is rebuilt, so the file must still be readable
    ''' at each regeneration or transform.
    ''' </summary>
    Private m_nf As String                                                                          '  Nome file
    Private m_ms As Mesh                                                                            '  Mesh
    ''' <summary>
    ''' Materials and textures come from the file load and are passed to DisegnaMesh together with
    ''' the mesh.
    ''' </summary>
    Private m_mmat() As Material                                                                    '  Vettore materiali
    Private m_mtex() As Texture                                                                     '  Vettore texture
    ''' <summary>
    ''' Object-space bounding sphere, zero whenever no mesh is loaded.
    ''' </summary>
    Private m_scc As Vector3                                                                        '  Sfera circoscritta centro
    Private m_scr As Single                                                                         '  Sfera circoscritta raggio
    Private m_dwf As Boolean                                                                        '  DrawWireFrame
    Private m_cwf As System.Drawing.Color                                                           '  Colore WireFrame
    '
    '  --  --  --  --  --  --  --  --
    '  --  Costruttori  --
    '  --  --  --  --  --  --  --  --
    '
    Friend Sub New(ByVal nf As String, ByVal tr As G3dTrasf)
        ' --  Dati  -- 
        DirX.LHTrasfGenerica(tr, m_mlm)
        ' The local matrix comes from tr; the file is not read until the element is first drawn,
        ' hit-tested or asked for its sphere.
        m_nf = nf
        m_ms = Nothing
        m_mmat = Nothing
        m_mtex = Nothing
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = False
        m_cwf = Drawing.Color.Black
    End Sub
    ''' <summary>
    ''' Same as the two-argument form, plus state and info.
    ''' </summary>
    Friend Sub New(ByVal nf As String, ByVal tr As G3dTrasf, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        DirX.LHTrasfGenerica(tr, m_mlm)
        m_nf = nf
        m_ms = Nothing
        m_mmat = Nothing
        m_mtex = Nothing
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = False
        m_cwf = Drawing.Color.Black
    End Sub
    ''' <summary>
    ''' Also sets the wireframe overlay and its colour.
    ''' </summary>
    Friend Sub New(ByVal nf As String, ByVal tr As G3dTrasf, ByVal dwf As Boolean, ByVal cwf As System.Drawing.Color, ByVal st As DirX.EleStato, ByVal sinf As String)
        MyBase.New(st, sinf)
        ' --  Dati  -- 
        DirX.LHTrasfGenerica(tr, m_mlm)
        m_nf = nf
        m_ms = Nothing
        m_mmat = Nothing
        m_mtex = Nothing
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = dwf
        m_cwf = cwf
    End Sub
    ''' <summary>
    ''' Copies the file name, matrix and wireframe settings; the clone reloads the file itself on
    ''' first use.
    ''' </summary>
    Friend Sub New(ByVal e As DirXEleFileX)
        MyBase.new(e)
        ' --  Dati  -- 
        m_mlm = e.m_mlm
        m_nf = e.m_nf
        m_ms = Nothing
        m_mmat = Nothing
        m_mtex = Nothing
        m_scc = Nothing
        m_scr = 0.0F
        m_dwf = e.m_dwf
        m_cwf = e.m_cwf
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Proprietà Pubbliche  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Property WireFrameAttiva() As Boolean
        Get
            Return m_dwf
        End Get
        Set(ByVal value As Boolean)
            m_dwf = value
        End Set
    End Property
    Public Property WireFrameColore() As System.Drawing.Color
        Get
            Return m_cwf
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_cwf = value
        End Set
    End Property
    '
    '  --  --  --  --  --  --  --  --
    '  --  Metodi privati dell'oggetto  --
    '  --  --  --  --  --  --  --  --
    '
    Private Function MeshCrea(ByVal dev As Device) As Boolean
        ' --  Crea mesh  -- 
        Try
            ' Any exception during loading marks the element as having no mesh, so drawing and
            ' picking skip it instead of failing.
            m_ms = DirX.CaricaMesh(dev, m_nf, m_mmat, m_mtex)
        Catch ex As Exception
            m_ms = Nothing
            Return False
        End Try
        ' --  Calcola sfera circoscritta  -- 
        Call DirX.SferaCircoscritta(m_ms, m_scc, m_scr)
        '
        Return True
    End Function
    ''' <summary>
    ''' Releases the mesh and every texture. A texture is disposed only if it exists and is not
    ''' already disposed, which lets this run repeatedly without disposing the same texture twice.
    ''' </summary>
    Private Sub MeshElimina()
        If m_ms Is Nothing = False Then m_ms.Dispose() : m_ms = Nothing : m_scc = Nothing : m_scr = 0.0F
        ' The material array holds plain values, so dropping the reference is enough.
        m_mmat = Nothing
        If m_mtex Is Nothing = False Then
            Dim nt As Integer
            For nt = 0 To m_mtex.Length - 1
                If m_mtex(nt) Is Nothing = False Then
                    If m_mtex(nt).Disposed = False Then m_mtex(nt).Dispose()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same lazy-or-regenerate rule as the mesh base class, applied to the file-loaded mesh,
    ''' materials and textures.
    ''' </summary>
    Private Function MeshPredisponi(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno) As Boolean
        ' --  Rigenera  -- 
        If opzd.DevRegen Then
            MeshElimina()
            Return MeshCrea(dis.Device)
        End If
        ' --  Se mesh già creata  -- 
        If m_ms Is Nothing = False Then Return True
        ' --  Crea mesh  -- 
        Return MeshCrea(dis.Device)
    End Function
    ''' <summary>
    ''' World = local matrix, followed by the option transform when TrasfApplica is set; used for
    ''' drawing, picking and the sphere.
    ''' </summary>
    Private Function MeshCreaMatriceMondo(ByVal opzd As DirX.OpzDisegno) As Matrix
        Dim mw As Matrix
        mw = m_mlm
        If opzd.TrasfApplica Then mw *= opzd.TrasfD3D
        Return mw
    End Function
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Protetti Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
        Get
            ' File meshes always report bounds; only the state flags can turn HaLimiti off.
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Releases the loaded data before changing the matrix, so the next MeshPredisponi reloads the
    ''' file with its materials and textures.
    ''' </summary>
    Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)
        MeshElimina()                                                                               '  Elimina dati mesh e di conseguenza i limiti
        m_mlm *= DirX.LHTrasfGenerica(tr)                                                           '  Traforma mesh
    End Sub
    ''' <summary>
    ''' Draw sequence: prepare the mesh, set the world matrix and solid states, draw each part with
    ''' its material and texture, then the optional wireframe overlay.
    ''' </summary>
    Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, ByVal opzd As DirX.OpzDisegno)
        ' --  Predisponi mesh  -- 
        If MeshPredisponi(dis, opzd) = False Then Exit Sub
        ' --  Calcola matrice mondo  -- 
        dis.Device.Transform.World = MeshCreaMatriceMondo(opzd)
        ' --  Imposta superfici  -- 
        Call DirX.ImpostaSolido(dis.Device, opzd)
        ' --  Disegna  -- 
        Call DirX.DisegnaMesh(dis.Device, m_ms, m_mmat, m_mtex)
        ' The wireframe reuses the world matrix set for the solid draw.
        If m_dwf Then DirX.DisegnaMeshWireFrame(dis.Device, m_ms, m_cwf)
    End Sub
    '
    Protected Overrides Function EleIntersecaRaggio(ByVal dis As MideVan.DirXDisegnatore, ByVal opzd As MideVan.DirX.OpzDisegno, ByVal pr As Microsoft.DirectX.Vector3, ByVal vr As Microsoft.DirectX.Vector3, ByRef pi As Microsoft.DirectX.Vector3) As Boolean
        ' --  Se mesh non creata  -- 
        If MeshPredisponi(dis, opzd) = False Then Exit Function
        '
        Dim scm As Vector3, rm As Single
        ' Picking for file meshes tests the ray only against the transformed bounding sphere, not
        ' against the faces.
        Dim mw As Matrix
        mw = MeshCreaMatriceMondo(opzd)
        ' The sphere is moved into drawing coordinates with the same matrix used to draw the mesh.
        scm = Vector3.TransformCoordinate(m_scc, mw)                        '  Sfera circoscritta centro
        rm = m_scr * ScalaMediaAssi(mw)     '  Sfera circoscritta raggio
        ' SphereBoundProbe only tells whether the ray meets the sphere. If the mesh cannot be
        ' prepared, the function exits early and returns False by default.
        If Geometry.SphereBoundProbe(scm, rm, pr, vr) Then
            ' The reported hit point is the sphere centre, not a point on the surface.
            pi = scm
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Same contract as the mesh base version: c and r are left untouched when the file cannot be
    ''' loaded.
    ''' </summary>
    Public Overrides Sub SferaCircoscritta(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByRef c As Microsoft.DirectX.Vector3, ByRef r As Single)
        ' --  Se mesh non creata  -- 
        If MeshPredisponi(dis, opzd) = False Then Exit Sub
        ' --  Crea matrice mondo  -- 
        Dim mm As Matrix
        mm = MeshCreaMatriceMondo(opzd)
        '
        c = Vector3.TransformCoordinate(m_scc, mm)
        r = m_scr * ScalaMediaAssi(mm)
    End Sub
    ''' <summary>
    ''' Releases the mesh and textures; the element reloads the file the next time it is needed.
    ''' </summary>
    Public Overrides Sub EliminaRisorse()
        MyBase.EliminaRisorse()
        MeshElimina()
    End Sub
    '
    '  --  --  --  --  --  --  --  --  --  --
    '  --  Metodi Pubblici Sovrapposti  --
    '  --  --  --  --  --  --  --  --  --  --
    '
    Public Overrides Function Clone() As DirXElemento
        ' The copy starts without a mesh and loads its own from m_nf.
        Return New DirXEleFileX(Me)
    End Function
    ''' <summary>
    ''' Equality covers the file name, local matrix and wireframe settings. The loaded mesh,
    ''' materials and textures are not compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) Is DirXEleFileX = False Then Return False
        Dim ele As DirXEleFileX = CType(obj, DirXEleFileX)
        ' --  Verifica dati  -- 
        If m_nf <> ele.m_nf Then Return False
        ' Exact element-wise matrix comparison; two elements from the same file placed differently
        ' are not equal.
        If m_mlm <> ele.m_mlm Then Return False
        '
        If m_dwf <> ele.m_dwf Then Return False
        If m_cwf.ToArgb <> ele.m_cwf.ToArgb Then Return False
        Return True
    End Function
    '
End Class
'
