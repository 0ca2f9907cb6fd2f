Option Strict On
Option Explicit On
Imports System.Collections.Generic
Imports MideVan.Dxf

''' <summary>
''' Lettore che ignora tabelle blocchi layer e quant'altro tranne gli elemeni grafici.
''' legge:
''' punti
''' segmenti
''' polilinee non chiuse
''' poligoni (polilinee chiuse)
''' cerchi
''' L'utente può impostare se ignorare i 3d, discriminare quelli su piano Z nullo o indicato
''' Si possono discriminare i 2d da leggere e inserire nelle strutture a seconda del valore della Z.
''' </summary>
Public NotInheritable Class DXFLettoreGeometria
    Inherits DXFLettore

    ''' <summary>
    ''' Values are numbered explicitly and the type is serializable, so stored settings carry
    ''' these numbers; renumbering would change how saved modes are read back.
    ''' </summary>
    <Serializable()>
    Public Enum DiscriminaEntita3D As Integer
        ''' <summary>
        ''' Considera 2d solo gli elementi che sono proiettati su Z nulla
        ''' </summary>
        Entita2DSuPianoZ0 = 0

        ''' <summary>
        ''' Considera 2d solo gli elementi che sono proiettati su Z pari a quella indicata
        ''' </summary>
        Entita2DSuPianoZIndicato = 1

        ''' <summary>
        ''' Considera 2d solo gli elementi che sono paralleli al piano xy Z qualsiasi
        ''' </summary>
        Entita2DSuPianoZ = 2

        ''' <summary>
        ''' Considera 2d tutti gli elementi non tenendo conto della coordinata Z
        ''' </summary>
        Tutto2D = 3

        ''' <summary>
        ''' Considera 3d tutti gli elementi qualsiasi sia la Z
        ''' </summary>
        Tutto3D = 4
    End Enum
    ''' <summary>
    ''' Mode, block exclusion, plane Z and tolerance are read for each entity as it arrives, so
    ''' changing them mid-read affects only the entities that follow.
    ''' </summary>
    Private m_mdd As DiscriminaEntita3D
    Private m_seb As Boolean
    Private m_mdz As Double
    Private m_mdt As Double
    Private m_pt2d As List(Of G2dPunto)
    Private m_seg2d As List(Of G2dSegmento)
    ''' <summary>
    ''' There is neither a 3D circle list nor a 3D polygon list. Circles that fail the plane
    ''' test are dropped, and off-plane polylines stay open even when flagged closed.
    ''' </summary>
    Private m_cer2d As List(Of G2dCerchio)
    Private m_poln2d As List(Of G2dPolilinea)
    Private m_polg2d As List(Of G2dPoligono)

    Private m_pt3d As List(Of G3dPunto)
    Private m_seg3d As List(Of G3dSegmento)
    Private m_poln3d As List(Of G3dPolilinea)

    ''' <summary>
    ''' Costruttore che imposta la modalità di discrminazione: Entita2DSuPianoZ0
    ''' </summary>
    Public Sub New()
        Me.New(DiscriminaEntita3D.Entita2DSuPianoZ0)
    End Sub
    ''' <summary>
    ''' Costruttore che inizializza tutti gli elementi escludendo blocchi
    ''' </summary>
    Public Sub New(ByVal mdd As DiscriminaEntita3D)
        ' Plane 0, tolerance 0 and blocks excluded. With tolerance 0 a Z must match exactly,
        ' so a point at Z 0.0001 goes to the 3D list.
        Me.New(mdd, 0, 0, True)
    End Sub
    ''' <summary>
    ''' Costruttore per inizializzare tutti i parametri. 
    ''' Imposta anche mdz e mdt.
    ''' </summary>
    Public Sub New(ByVal mdd As DiscriminaEntita3D, ByVal mdz As Double, ByVal mdt As Double, ByVal seb As Boolean)
        MyBase.New()
        m_mdd = mdd
        m_mdz = mdz
        ' Tests keep an entity only when Abs(dz) <= m_mdt, so a negative tolerance makes every
        ' plane test fail.
        m_mdt = mdt
        m_seb = seb
        m_pt2d = New List(Of G2dPunto)
        m_seg2d = New List(Of G2dSegmento)
        m_cer2d = New List(Of G2dCerchio)
        m_poln2d = New List(Of G2dPolilinea)
        m_polg2d = New List(Of G2dPoligono)

        m_pt3d = New List(Of G3dPunto)
        m_seg3d = New List(Of G3dSegmento)
        m_poln3d = New List(Of G3dPolilinea)
    End Sub

    ''' <summary>
    ''' Permette di ottenere o impostare come devono essere considerati gli elementi 2d durante la lettura dei dati
    ''' </summary>
    Public Property Discrimina3D() As DiscriminaEntita3D
        Get
            Return m_mdd
        End Get
        Set(ByVal value As DiscriminaEntita3D)
            m_mdd = value
        End Set
    End Property
    ''' <summary>
    ''' Imposta la Z da considerare per discriminare gli elementi 2d
    ''' </summary>
    Public Property Discrimina3DZPiano() As Double
        Get
            Return m_mdz
        End Get
        Set(ByVal value As Double)
            m_mdz = value
        End Set
    End Property
    ''' <summary>
    ''' Tolleranza con cui vengono verificati i criteri di discriminazione 2d-3d
    ''' </summary>
    Public Property Discrimina3DTolleranza() As Double
        Get
            Return m_mdt
        End Get
        Set(ByVal value As Double)
            m_mdt = value
        End Set
    End Property
    ''' <summary>
    ''' Se vero non legge le entità dei blocchi 
    ''' Se falso la lettura è integrale.
    ''' </summary>
    Public Property EscludiBlocchi() As Boolean
        Get
            Return m_seb
        End Get
        Set(ByVal value As Boolean)
            m_seb = value
        End Set
    End Property
    ''' <summary>
    ''' Punti2D trovati durante la lettura
    ''' </summary>
    Public ReadOnly Property Punti2D() As List(Of G2dPunto)
        Get
            ' Returns the live list, not a copy: callers see later additions, and Svuota
            ' empties the list they hold.
            Return m_pt2d
        End Get
    End Property
    ''' <summary>
    ''' Segmenti 2d trovati durante la lettura
    ''' </summary>
    Public ReadOnly Property Segmenti2D() As List(Of G2dSegmento)
        Get
            Return m_seg2d
        End Get
    End Property
    ''' <summary>
    ''' Cerchi 2d trovati durante la lettura
    ''' </summary>
    Public ReadOnly Property Cerchi2D() As List(Of G2dCerchio)
        Get
            Return m_cer2d
        End Get
    End Property
    ''' <summary>
    ''' Polilinee trovate durante la lettura 2d non chiuse
    ''' </summary>
    Public ReadOnly Property Polilinee2D() As List(Of G2dPolilinea)
        Get
            Return m_poln2d
        End Get
    End Property
    ''' <summary>
    ''' Poligono 2d trovato durante la lettura
    ''' </summary>
    Public ReadOnly Property Poligoni2D() As List(Of G2dPoligono)
        Get
            Return m_polg2d
        End Get
    End Property
    ''' <summary>
    ''' Punti 3d trovati durante la lettura
    ''' </summary>
    Public ReadOnly Property Punti3D() As List(Of G3dPunto)
        Get
            Return m_pt3d
        End Get
    End Property
    ''' <summary>
    ''' Segmenti 3d trovati durante la lettura
    ''' </summary>
    Public ReadOnly Property Segmenti3D() As List(Of G3dSegmento)
        Get
            Return m_seg3d
        End Get
    End Property
    ''' <summary>
    ''' Polilinna 3d trovata durante la lettura
    ''' </summary>
    Public ReadOnly Property Polilinee3D() As List(Of G3dPolilinea)
        Get
            Return m_poln3d
        End Get
    End Property
    ''' <summary>
    ''' Svuota l'oggetto per permetterne il riutlizzo.
    ''' </summary>
    Public Sub Svuota()
        ' Settings are kept and only results are cleared; without this call a second read
        ' appends to the first.
        m_pt2d.Clear()
        m_seg2d.Clear()
        m_cer2d.Clear()
        m_poln2d.Clear()
        m_polg2d.Clear()

        m_pt3d.Clear()
        m_seg3d.Clear()
        m_poln3d.Clear()
    End Sub
    ''' <summary>
    ''' Funzione di aggiunta del punto alle strutture.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Aggiungi(ByVal e As DXFEntPoint)
        ' Starts False, so a mode value outside the enum sends the entity to the 3D branch.
        Dim p2 As Boolean = False
        Select Case m_mdd
            Case DiscriminaEntita3D.Entita2DSuPianoZ0
                p2 = ContenutaInPianoZ(e, 0.0)
            Case DiscriminaEntita3D.Entita2DSuPianoZIndicato
                p2 = ContenutaInPianoZ(e, Me.m_mdz)
            Case DiscriminaEntita3D.Entita2DSuPianoZ
                ' A single point always lies on some plane parallel to xy, so no test is
                ' needed.
                p2 = True
            Case DiscriminaEntita3D.Tutto2D
                p2 = True
            Case DiscriminaEntita3D.Tutto3D
                p2 = False
        End Select
        If p2 Then
            ' Z is discarded: in Tutto2D a point at Z 7 lands on the same 2D spot as one at Z
            ' 0.
            m_pt2d.Add(New G2dPunto(e.Point0.X, e.Point0.Y))
        Else
            m_pt3d.Add(New G3dPunto(e.Point0.X, e.Point0.Y, e.Point0.Z))
        End If
    End Sub
    ''' <summary>
    ''' Funzione di aggiunta del segmento alle strutture
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Aggiungi(ByVal e As DXFEntLine)
        Dim p2 As Boolean = False
        Select Case m_mdd
            Case DiscriminaEntita3D.Entita2DSuPianoZ0
                p2 = ContenutaInPianoZ(e, 0.0)
            Case DiscriminaEntita3D.Entita2DSuPianoZIndicato
                p2 = ContenutaInPianoZ(e, Me.m_mdz)
            Case DiscriminaEntita3D.Entita2DSuPianoZ
                ' The plane comes from the start point, so the end must lie within tolerance
                ' of it. Start Z 5, end Z 5.2 and tolerance 0.1 give a 3D segment.
                p2 = ContenutaInPianoZ(e, e.Point0.Z)
            Case DiscriminaEntita3D.Tutto2D
                p2 = True
            Case DiscriminaEntita3D.Tutto3D
                p2 = False
        End Select
        If p2 Then
            m_seg2d.Add(New G2dSegmento(e.Point0.X, e.Point0.Y, e.Point1.X, e.Point1.Y))
        Else
            m_seg3d.Add(New G3dSegmento(e.Point0.X, e.Point0.Y, e.Point0.Z, e.Point1.X, e.Point1.Y, e.Point1.Z))
        End If
    End Sub
    ''' <summary>
    ''' Funzione di aggiunta del cerchio alle strutture
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Aggiungi(ByVal e As DXFEntCircle)
        Dim p2 As Boolean = False
        Select Case m_mdd
            Case DiscriminaEntita3D.Entita2DSuPianoZ0
                p2 = ContenutaInPianoZ(e, 0.0)
            Case DiscriminaEntita3D.Entita2DSuPianoZIndicato
                p2 = ContenutaInPianoZ(e, Me.m_mdz)
            Case DiscriminaEntita3D.Entita2DSuPianoZ
                p2 = ContenutaInPianoZ(e, e.Point0.Z)
            Case DiscriminaEntita3D.Tutto2D
                p2 = True
            Case DiscriminaEntita3D.Tutto3D
                p2 = False
        End Select
        ' With no 3D circle list, a circle failing the test, and every circle in Tutto3D, is
        ' discarded.
        If p2 Then
            ' Passes twice the radius: radius 2.5 gives 5.0.
            m_cer2d.Add(New G2dCerchio(e.Point0.X, e.Point0.Y, 2.0 * e.Radius))
        End If
    End Sub
    ''' <summary>
    ''' Funzione di aggiunta della polilinea nelle strutture
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Aggiungi(ByVal e As DXFEntLWPolyline)
        ' The mode is not consulted: a non-empty LW polyline always ends in a 2D list, with X
        ' and Y only.
        If e.Vertex.Length <= 0 Then Return
        ' A closed flag on one or two vertices is not honoured; such polylines become open
        ' ones.
        If e.Vertex.Length > 2 AndAlso (e.Flag And DXFLWPolylineFlags.Closed) = DXFLWPolylineFlags.Closed Then
            Dim t As Integer = e.Vertex.Length
            ' A last vertex repeating the first is dropped by exact comparison, with no
            ' tolerance. Five vertices with last = first give a polygon of 4; three give a
            ' polygon of 2.
            If e.Vertex(0).X = e.Vertex(t - 1).X AndAlso e.Vertex(0).Y = e.Vertex(t - 1).Y Then t -= 1
            Dim poly As G2dPoligono = New G2dPoligono(t)
            For i As Integer = 0 To t - 1
                poly(i) = New G2dPunto(e.Vertex(i).X, e.Vertex(i).Y)
            Next
            m_polg2d.Add(poly)
        Else
            ' Open polylines keep every vertex, including a repeated end point.
            Dim poly As G2dPolilinea = New G2dPolilinea(e.Vertex.Length)
            For i As Integer = 0 To e.Vertex.Length - 1
                poly(i) = New G2dPunto(e.Vertex(i).X, e.Vertex(i).Y)
            Next
            m_poln2d.Add(poly)
        End If
    End Sub
    ''' <summary>
    '''Funzione aggiunta Polilinea nelle strutture
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Aggiungi(ByVal e As DXFEntPolyline)
        ' Must precede the mode test, which reads Vertex(0) in Entita2DSuPianoZ. Empty
        ' polylines are skipped in every mode.
        If e.Vertex.Length <= 0 Then Return
        Dim p2 As Boolean = False
        Select Case m_mdd
            Case DiscriminaEntita3D.Entita2DSuPianoZ0
                p2 = ContenutaInPianoZ(e, 0.0)
            Case DiscriminaEntita3D.Entita2DSuPianoZIndicato
                p2 = ContenutaInPianoZ(e, Me.m_mdz)
            Case DiscriminaEntita3D.Entita2DSuPianoZ
                ' The plane is fixed by the first vertex; every other vertex must lie within
                ' tolerance of it.
                p2 = ContenutaInPianoZ(e, e.Vertex(0).Point.Z)
            Case DiscriminaEntita3D.Tutto2D
                p2 = True
            Case DiscriminaEntita3D.Tutto3D
                p2 = False
        End Select
        If p2 Then
            If e.Vertex.Length > 2 AndAlso (e.Flag And DXFPolylineFlags.Closed) = DXFPolylineFlags.Closed Then
                Dim t As Integer = e.Vertex.Length
                If e.Vertex(0).Point.X = e.Vertex(t - 1).Point.X AndAlso e.Vertex(0).Point.Y = e.Vertex(t - 1).Point.Y Then t -= 1
                Dim poly As G2dPoligono = New G2dPoligono(t)
                For i As Integer = 0 To t - 1
                    poly(i) = New G2dPunto(e.Vertex(i).Point.X, e.Vertex(i).Point.Y)
                Next
                m_polg2d.Add(poly)
            Else
                Dim poly As G2dPolilinea = New G2dPolilinea(e.Vertex.Length)
                For i As Integer = 0 To e.Vertex.Length - 1
                    poly(i) = New G2dPunto(e.Vertex(i).Point.X, e.Vertex(i).Point.Y)
                Next
                m_poln2d.Add(poly)
            End If
        Else
            ' The closed flag is not applied here: every vertex is kept, a repeated closing
            ' one included.
            Dim poly As G3dPolilinea = New G3dPolilinea(e.Vertex.Length)
            For i As Integer = 0 To e.Vertex.Length - 1
                poly(i) = New G3dPunto(e.Vertex(i).Point.X, e.Vertex(i).Point.Y, e.Vertex(i).Point.Z)
            Next
            m_poln3d.Add(poly)
        End If
    End Sub
    ''' <summary>
    ''' Punti 2d piani controllati sulla z che appartengano al piano
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="z"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContenutaInPianoZ(ByVal e As DXFEntPoint, ByVal z As Double) As Boolean
        ' Inclusive bound: with plane 0 and tolerance 0.5, Z 0.5 passes and Z 0.51 does not.
        If System.Math.Abs(e.Point0.Z - z) <= Me.m_mdt Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Segmento 2d piano controllo estremi su piano z	
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="z"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContenutaInPianoZ(ByVal e As DXFEntLine, ByVal z As Double) As Boolean
        ' Checking both ends is enough, since a straight segment's Z stays between its end
        ' values and so inside the band.
        If System.Math.Abs(e.Point0.Z - z) > Me.m_mdt Then Return False
        If System.Math.Abs(e.Point1.Z - z) > Me.m_mdt Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Test per determinare se è due d o tre d.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="z"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContenutaInPianoZ(ByVal e As DXFEntCircle, ByVal z As Double) As Boolean
        ' Only the centre Z is compared.
        If System.Math.Abs(e.Point0.Z - z) > Me.m_mdt Then Return False
        Return True
    End Function

    Private Function ContenutaInPianoZ(ByVal e As DXFEntLWPolyline, ByVal z As Double) As Boolean
        If e.Vertex.Length <= 0 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Polilinea piana controllo che ogni estremo sia sullo stesso piano.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="z"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ContenutaInPianoZ(ByVal e As DXFEntPolyline, ByVal z As Double) As Boolean
        ' An empty polyline counts as off-plane rather than trivially on it; Aggiungi already
        ' returns earlier for that case.
        If e.Vertex.Length <= 0 Then Return False
        For i As Integer = 0 To e.Vertex.Length - 1
            ' One vertex outside the band is enough to make the whole polyline 3D.
            If System.Math.Abs(e.Vertex(i).Point.Z - z) > Me.m_mdt Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Metodo override invocato quando è letto il punto fuori dai blocchi
    ''' Aggiunge sempre.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntPoint(ByVal e As DXFEntPoint)
        ' The base handler runs first in every override here; the entity is added only after
        ' it returns.
        MyBase.LettoEntPoint(e)
        Aggiungi(e)
    End Sub
    ''' <summary>
    ''' Metodo overload invocato quando è letto il punto
    ''' Aggiunge solo se non si è nella modalità di escludie blocchi
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="bl"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntPoint(ByVal e As DXFEntPoint, ByVal bl As MideVan.Dxf.DXFBlock)
        MyBase.LettoEntPoint(e, bl)
        ' Block entities are added only when m_seb is False. The constructors without seb set
        ' it True, so by default block content is skipped, though the base handler still runs
        ' either way.
        If Not m_seb Then Aggiungi(e)
    End Sub

    ''' <summary>
    ''' Metodo override invocato quando è letto il segmento fuori dai blocchi
    ''' Aggiunge sempre.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntLine(ByVal e As DXFEntLine)
        MyBase.LettoEntLine(e)
        Aggiungi(e)
    End Sub
    ''' <summary>
    ''' Metodo overload invocato quando è letto il segmento
    ''' Aggiunge solo se non si è nella modalità di escludie blocchi
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="bl"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntLine(ByVal e As DXFEntLine, ByVal bl As MideVan.Dxf.DXFBlock)
        MyBase.LettoEntLine(e, bl)
        If Not m_seb Then Aggiungi(e)
    End Sub

    ''' <summary>
    ''' Metodo override invocato quando è letto il cerchio fuori dai blocchi
    ''' Aggiunge sempre.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntCircle(ByVal e As DXFEntCircle)
        MyBase.LettoEntCircle(e)
        Aggiungi(e)
    End Sub
    ''' <summary>
    ''' Metodo overload invocato quando è letto il cerchio
    ''' Aggiunge solo se non si è nella modalità di escludie blocchi
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="bl"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntCircle(ByVal e As DXFEntCircle, ByVal bl As MideVan.Dxf.DXFBlock)
        MyBase.LettoEntCircle(e, bl)
        If Not m_seb Then Aggiungi(e)
    End Sub

    ''' <summary>
    ''' Metodo override invocato quando è letta la Polilinea LW fuori dai blocchi
    ''' Aggiunge sempre.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntLWPolyline(ByVal e As DXFEntLWPolyline)
        MyBase.LettoEntLWPolyline(e)
        Aggiungi(e)
    End Sub
    ''' <summary>
    ''' Metodo overload invocato quando è letto la Polilinea LW
    ''' Aggiunge solo se non si è nella modalità di escludie blocchi
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="bl"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntLWPolyline(ByVal e As DXFEntLWPolyline, ByVal bl As MideVan.Dxf.DXFBlock)
        MyBase.LettoEntLWPolyline(e, bl)
        If Not m_seb Then Aggiungi(e)
    End Sub

    ''' <summary>
    ''' Metodo override invocato quando è letta la Polilinea fuori dai blocchi
    ''' Aggiunge sempre.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntPolyline(ByVal e As DXFEntPolyline)
        MyBase.LettoEntPolyline(e)
        Aggiungi(e)
    End Sub
    ''' <summary>
    ''' Metodo overload invocato quando è letto la Polilinea
    ''' Aggiunge solo se non si è nella modalità di escludie blocchi
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="bl"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub LettoEntPolyline(ByVal e As DXFEntPolyline, ByVal bl As MideVan.Dxf.DXFBlock)
        MyBase.LettoEntPolyline(e, bl)
        If Not m_seb Then Aggiungi(e)
    End Sub

End Class
