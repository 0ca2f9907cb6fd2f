Public Module DirX

#Region "Funzioni generiche di conversione da FenrezoElab al formato LeftHanded DirectX"

    ''' <summary>
    ''' Conversione da punto G3dPunto a vettore L H
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    Public Function LHPunto(ByVal p As G3dPunto) As Microsoft.DirectX.Vector3
        ' The application's z axis becomes the DirectX Y axis, so (x, y, z) goes to (x, z, y).
        ' Swapping two axes also turns the right-handed frame into the left-handed one DirectX
        ' uses. The Double components are narrowed to Single here.
        Dim v As New Microsoft.DirectX.Vector3(p.x, p.z, p.y)
        Return v
    End Function

    ''' <summary>
    ''' Conversione da punto G3dPunto a vettore L H
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <param name="z"></param>
    ''' <returns></returns>
    Public Function LHPunto(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Microsoft.DirectX.Vector3
        Dim v As New Microsoft.DirectX.Vector3(x, z, y)
        Return v
    End Function

    ''' <summary>
    ''' Conversione da vettore G3dPunto a vettore L H
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    Public Function LHVettore(ByVal v As G3dVettore) As Microsoft.DirectX.Vector3
        Dim u As New Microsoft.DirectX.Vector3(v.u, v.w, v.v)
        Return u
    End Function

#End Region

#Region "Funzioni generiche di conversione da matrice FenrezoElab G3dTrasf a matrice DirectX"

    ''' <summary>
    ''' Costruzione matrice di traslazione DirectX
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfTraslazione(ByVal v As G3dVettore) As Microsoft.DirectX.Matrix
        Return Microsoft.DirectX.Matrix.Translation(v.u, v.w, v.v)
    End Function

    ''' <summary>
    ''' Costruzione matrice di traslazione DirectX
    ''' </summary>
    ''' <param name="dx"></param>
    ''' <param name="dy"></param>
    ''' <param name="dz"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfTraslazione(ByVal dx As Double, _
                                       ByVal dy As Double, _
                                       ByVal dz As Double) As Microsoft.DirectX.Matrix
        Return Microsoft.DirectX.Matrix.Translation(dx, dz, dy)
    End Function

    ''' <summary>
    ''' Costruzione matrice di rototraslazione DirectX
    ''' </summary>
    ''' <param name="rt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfRotoTraslazione(ByVal rt As G3dRotPos) As Microsoft.DirectX.Matrix
        Dim m1 As Microsoft.DirectX.Matrix
        ' Yaw turns about DirectX Y, which is the application's z axis, pitch about X and roll
        ' about DirectX Z, which is the application's y. The angles are negated because the
        ' handedness flip from the axis swap reverses the sense of rotation.
        m1 = Microsoft.DirectX.Matrix.RotationYawPitchRoll( _
            -rt.RotZ, _
            -rt.RotX, _
            -rt.RotY)
        Dim m2 As Microsoft.DirectX.Matrix
        m2 = Microsoft.DirectX.Matrix.Translation( _
            rt.X, _
            rt.Z, _
            rt.Y)
        ' DirectX multiplies row vectors, so m1 * m2 rotates first and then translates. Reversing
        ' the operands would rotate the translation offset as well.
        Return m1 * m2
    End Function

    ''' <summary>
    ''' Costruzione matrice di rototraslazione DirectX
    ''' </summary>
    ''' <param name="dx"></param>
    ''' <param name="dy"></param>
    ''' <param name="dz"></param>
    ''' <param name="rx"></param>
    ''' <param name="ry"></param>
    ''' <param name="rz"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfRotoTraslazione(ByVal dx As Double, _
                                           ByVal dy As Double, _
                                           ByVal dz As Double, _
                                           ByVal rx As Double, _
                                           ByVal ry As Double, _
                                           ByVal rz As Double) As Microsoft.DirectX.Matrix
        Dim m1 As Microsoft.DirectX.Matrix
        m1 = Microsoft.DirectX.Matrix.RotationYawPitchRoll( _
            -rz, _
            -rx, _
            -ry)
        Dim m2 As Microsoft.DirectX.Matrix
        m2 = Microsoft.DirectX.Matrix.Translation(dx, dz, dy)
        Return m1 * m2
    End Function

    ''' <summary>
    ''' Costruzione matrice di scalatura, rototraslazione DirectX
    ''' </summary>
    ''' <param name="srt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfScalaRotoTraslazione(ByVal srt As G3dScaRotPos) As Microsoft.DirectX.Matrix
        Dim m1 As Microsoft.DirectX.Matrix
        Dim m2 As Microsoft.DirectX.Matrix
        ' Scale factors go through the same y/z swap as points, so the application's ScaY lands on
        ' the DirectX Z axis.
        m1 = Microsoft.DirectX.Matrix.Scaling( _
            srt.ScaX, _
            srt.ScaZ, _
            srt.ScaY)
        m2 = Microsoft.DirectX.Matrix.RotationYawPitchRoll( _
            -srt.RotZ, _
            -srt.RotX, _
            -srt.RotY)
        Dim m3 As Microsoft.DirectX.Matrix
        m3 = Microsoft.DirectX.Matrix.Translation( _
            srt.X, _
            srt.Z, _
            srt.Y)
        ' The order is scale, then rotate, then translate. Scaling after the rotation would
        ' stretch along world axes instead of the object's own axes.
        Return m1 * m2 * m3
    End Function

    ''' <summary>
    ''' Costruzione matrice di scalatura, rototraslazione DirectX
    ''' </summary>
    ''' <param name="sx"></param>
    ''' <param name="sy"></param>
    ''' <param name="sz"></param>
    ''' <param name="dx"></param>
    ''' <param name="dy"></param>
    ''' <param name="dz"></param>
    ''' <param name="rx"></param>
    ''' <param name="ry"></param>
    ''' <param name="rz"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfScalaRotoTraslazione(ByVal sx As Double, _
                                                ByVal sy As Double, _
                                                ByVal sz As Double, _
                                                ByVal dx As Double, _
                                                ByVal dy As Double, _
                                                ByVal dz As Double, _
                                                ByVal rx As Double, _
                                                ByVal ry As Double, _
                                                ByVal rz As Double) As Microsoft.DirectX.Matrix
        Dim m1 As Microsoft.DirectX.Matrix
        Dim m2 As Microsoft.DirectX.Matrix
        m1 = Microsoft.DirectX.Matrix.Scaling(sx, sz, sy)
        m2 = Microsoft.DirectX.Matrix.RotationYawPitchRoll( _
            -rz, _
            -rx, _
            -ry)
        Dim m3 As Microsoft.DirectX.Matrix
        m3 = Microsoft.DirectX.Matrix.Translation(dx, dz, dy)
        Return m1 * m2 * m3
    End Function

    ''' <summary>
    ''' Costruzione matrice generica DirectX
    ''' </summary>
    ''' <param name="mtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LHTrasfGenerica(ByVal mtr As G3dTrasf) As Microsoft.DirectX.Matrix
        Dim m As Microsoft.DirectX.Matrix
        LHTrasfGenerica(mtr, m)
        Return m
    End Function

    ''' <summary>
    ''' Costruzione matrice generica preesistente DirectX
    ''' </summary>
    ''' <param name="mtr"></param>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Public Sub LHTrasfGenerica(ByVal mtr As G3dTrasf, ByRef m As Microsoft.DirectX.Matrix)
        ' The application matrix is read as column-vector form, with its translation in column 3,
        ' and stored transposed into the DirectX row-vector layout, where translation sits in
        ' M41..M43. Rows and columns 1 and 2 are also swapped to match the y/z exchange of
        ' LHPunto. For example Mat(0,3)=tx, Mat(1,3)=ty, Mat(2,3)=tz give M41=tx, M42=tz, M43=ty.
        ' All sixteen cells are written, so a reused or uninitialised target keeps nothing from
        ' before.
        m.M11 = mtr.Mat(0, 0)
        m.M21 = mtr.Mat(0, 2)
        m.M31 = mtr.Mat(0, 1)
        m.M41 = mtr.Mat(0, 3)
        m.M12 = mtr.Mat(2, 0)
        m.M22 = mtr.Mat(2, 2)
        m.M32 = mtr.Mat(2, 1)
        m.M42 = mtr.Mat(2, 3)
        m.M13 = mtr.Mat(1, 0)
        m.M23 = mtr.Mat(1, 2)
        m.M33 = mtr.Mat(1, 1)
        m.M43 = mtr.Mat(1, 3)
        m.M14 = mtr.Mat(3, 0)
        m.M24 = mtr.Mat(3, 2)
        m.M34 = mtr.Mat(3, 1)
        m.M44 = mtr.Mat(3, 3)
    End Sub

    ''' <summary>
    ''' Lunghezza media dei tre assi trasformati dalla matrice: il fattore di scala di un raggio,
    ''' che una rotazione lascia invariato.
    ''' </summary>
    Public Function ScalaMediaAssi(ByVal m As Microsoft.DirectX.Matrix) As Single
        Return (New Microsoft.DirectX.Vector3(m.M11, m.M12, m.M13).Length() + _
                New Microsoft.DirectX.Vector3(m.M21, m.M22, m.M23).Length() + _
                New Microsoft.DirectX.Vector3(m.M31, m.M32, m.M33).Length()) / 3.0F
    End Function

#End Region

#Region "Funzioni per la manipolazione del puntatore del mouse"

    ''' <summary>
    ''' Proiezione del punto del monitor [xs,ys] sul punto [xp, yp] dell'immagine vista anteriormente 
    ''' </summary>
    ''' <param name="mp">Matrice di proiezione</param>
    ''' <param name="rc">Area del monitor occupata dall'immagine vista</param>
    ''' <param name="xs">Coordinata x sul monitor [0..rc.Width-1]</param>
    ''' <param name="ys">Coordinata y sul monitor [0..rc.Height-1]</param>
    ''' <param name="xp">Punto proiettato xp [-1..1]</param>
    ''' <param name="yp">Punto proiettato yp [-1..1]</param>
    ''' <remarks></remarks>
    Public Sub PuntoProiezioneDaSchermo(ByRef mp As Microsoft.DirectX.Matrix, _
                         ByVal rc As Rectangle, _
                         ByVal xs As Integer, _
                         ByVal ys As Integer, _
                         ByRef xp As Single, _
                         ByRef yp As Single)
        ' Maps the pixel to normalised device coordinates: xs = rc.X gives -1 and xs = rc.X +
        ' rc.Width gives +1. For example, with rc = (0, 0, 800, 600) and xs = 400, xp = 0.
        xp = (2.0! * xs - 2.0! * rc.X - rc.Width) / rc.Width
        ' The sign is flipped because screen y grows downward while device y grows upward. For
        ' example, ys = rc.Y gives +1.
        yp = (-2.0! * ys + 2.0! * rc.Y + rc.Height) / rc.Height
        ' Dividing by the projection scale terms M11 and M22 gives the view-space direction at
        ' depth 1. A perspective projection maps x_ndc = M11 * x_view / z_view.
        xp = xp / mp.M11
        yp = yp / mp.M22
    End Sub

    ''' <summary>
    ''' Proiezione del punto del monitor [xs,ys] sul punto [xp, yp] dell'immagine vista anteriormente
    ''' </summary>
    ''' <param name="mp">Matrice di proiezione</param>
    ''' <param name="rc">Area del monitor occupata dall'immagine vista</param>
    ''' <param name="xs">Coordinata x sul monitor [0..rc.Width-1]</param>
    ''' <param name="ys">Coordinata y sul monitor [0..rc.Height-1]</param>
    ''' <returns>Punto proiettato</returns>
    ''' <remarks></remarks>
    Public Function PuntoProiezioneDaSchermo(ByRef mp As Microsoft.DirectX.Matrix, _
                          ByVal rc As Rectangle, _
                          ByVal xs As Integer, _
                          ByVal ys As Integer) As Microsoft.DirectX.Vector3
        Dim xp As Single
        Dim yp As Single
        PuntoProiezioneDaSchermo(mp, rc, xs, ys, xp, yp)
        ' The result is a view-space ray direction through the pixel at z = 1, not a point on any
        ' surface.
        Dim v As New Microsoft.DirectX.Vector3(xp, yp, 1)
        Return v
    End Function

    ''' <summary>
    ''' Raggio di vista (in coordinate vista) che passa per il punto del monitor [xs,ys]
    ''' </summary>
    ''' <param name="mp">Matrice di proiezione</param>
    ''' <param name="rc">Area del monitor occupata dall'immagine vista</param>
    ''' <param name="xs">Coordinata x sul monitor</param>
    ''' <param name="ys">Coordinata y sul monitor</param>
    ''' <param name="o">Origine del raggio</param>
    ''' <param name="v">Direzione normalizzata del raggio</param>
    ''' <remarks>A perspective projection (M44 = 0) starts the ray at the eye; an orthogonal one
    ''' starts it on the eye plane at the pixel and sends it along the sight.</remarks>
    Public Sub CalcolaRaggio(ByRef mp As Microsoft.DirectX.Matrix, _
                             ByVal rc As Rectangle, _
                             ByVal xs As Integer, _
                             ByVal ys As Integer, _
                             ByRef o As Microsoft.DirectX.Vector3, _
                             ByRef v As Microsoft.DirectX.Vector3)
        Dim xp As Single
        Dim yp As Single
        PuntoProiezioneDaSchermo(mp, rc, xs, ys, xp, yp)
        If mp.M44 = 0.0! Then
            o = Microsoft.DirectX.Vector3.Empty
            v = New Microsoft.DirectX.Vector3(xp, yp, 1)
        Else
            o = New Microsoft.DirectX.Vector3(xp, yp, 0)
            v = New Microsoft.DirectX.Vector3(0, 0, 1)
        End If
        v.Normalize()
    End Sub

#End Region

#Region "Routine per la creazione di triangoli elementari"

    ''' <summary>
    ''' Creazione di un triangolo elementare con colore trasformato e proiettato 
    ''' </summary>
    ''' <param name="x0"></param>
    ''' <param name="y0"></param>
    ''' <param name="col0"></param>
    ''' <param name="x1"></param>
    ''' <param name="y1"></param>
    ''' <param name="col1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y2"></param>
    ''' <param name="col2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreaTriangoloTraCol(ByVal x0 As Single, ByVal y0 As Single, ByVal col0 As Color, _
                                        ByVal x1 As Single, ByVal y1 As Single, ByVal col1 As Color, _
                                        ByVal x2 As Single, ByVal y2 As Single, ByVal col2 As Color) As Microsoft.DirectX.Direct3D.CustomVertex.TransformedColored()
        ' These vertices are already in screen space: x and y are pixels, z = 0.5 and rhw = 1, and
        ' the device applies no transform to them.
        Dim v(2) As Microsoft.DirectX.Direct3D.CustomVertex.TransformedColored

        'Vertice 0
        v(0).Position = New Microsoft.DirectX.Vector4(x0, y0, 0.5F, 1)
        v(0).Color = col0.ToArgb

        'Vertice 1
        v(1).Position = New Microsoft.DirectX.Vector4(x1, y1, 0.5F, 1)
        v(1).Color = col1.ToArgb

        'Vertice 2
        v(2).Position = New Microsoft.DirectX.Vector4(x2, y2, 0.5F, 1)
        v(2).Color = col2.ToArgb

        Return v
    End Function

    ''' <summary>
    ''' Creazione di un triangolo elementare con posizione e colore
    ''' </summary>
    ''' <param name="x0"></param>
    ''' <param name="y0"></param>
    ''' <param name="z0"></param>
    ''' <param name="col0"></param>
    ''' <param name="x1"></param>
    ''' <param name="y1"></param>
    ''' <param name="z1"></param>
    ''' <param name="col1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y2"></param>
    ''' <param name="z2"></param>
    ''' <param name="col2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreaTriangoloPosCol(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal col0 As Color, _
                                        ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal col1 As Color, _
                                        ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, ByVal col2 As Color) As Microsoft.DirectX.Direct3D.CustomVertex.PositionColored()
        ' Positions are used as given, with no LHPunto axis swap.
        Dim v(2) As Microsoft.DirectX.Direct3D.CustomVertex.PositionColored

        'Vertice 0
        v(0).Position = New Microsoft.DirectX.Vector3(x0, y0, z0)
        v(0).Color = col0.ToArgb

        'Vertice 1
        v(1).Position = New Microsoft.DirectX.Vector3(x1, y1, z1)
        v(1).Color = col1.ToArgb

        'Vertice 2
        v(2).Position = New Microsoft.DirectX.Vector3(x2, y2, z2)
        v(2).Color = col2.ToArgb

        Return v
    End Function

    ''' <summary>
    ''' Creazione di un triangolo elementare con posizione, normale e colore
    ''' </summary>
    ''' <param name="x0"></param>
    ''' <param name="y0"></param>
    ''' <param name="z0"></param>
    ''' <param name="u0"></param>
    ''' <param name="v0"></param>
    ''' <param name="w0"></param>
    ''' <param name="col0"></param>
    ''' <param name="x1"></param>
    ''' <param name="y1"></param>
    ''' <param name="z1"></param>
    ''' <param name="u1"></param>
    ''' <param name="v1"></param>
    ''' <param name="w1"></param>
    ''' <param name="col1"></param>
    ''' <param name="x2"></param>
    ''' <param name="y2"></param>
    ''' <param name="z2"></param>
    ''' <param name="u2"></param>
    ''' <param name="v2"></param>
    ''' <param name="w2"></param>
    ''' <param name="col2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreaTriangoloPosNorCol(ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal u0 As Single, ByVal v0 As Single, ByVal w0 As Single, ByVal col0 As Color, _
                                           ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal u1 As Single, ByVal v1 As Single, ByVal w1 As Single, ByVal col1 As Color, _
                                           ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, ByVal u2 As Single, ByVal v2 As Single, ByVal w2 As Single, ByVal col2 As Color) As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored()
        Dim v(2) As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalColored

        'Vertice 0
        v(0).Position = New Microsoft.DirectX.Vector3(x0, y0, z0)
        v(0).Normal = New Microsoft.DirectX.Vector3(u0, v0, w0)
        v(0).Color = col0.ToArgb

        'Vertice 1
        v(1).Position = New Microsoft.DirectX.Vector3(x1, y1, z1)
        v(1).Normal = New Microsoft.DirectX.Vector3(u1, v1, w1)
        v(1).Color = col1.ToArgb

        'Vertice 2
        v(2).Position = New Microsoft.DirectX.Vector3(x2, y2, z2)
        v(2).Normal = New Microsoft.DirectX.Vector3(u2, v2, w2)
        v(2).Color = col2.ToArgb

        Return v
    End Function

#End Region

#Region "Funzioni di creazione e gestione degli oggetti maggiori di DirectX"

    ''' <summary>
    ''' Caricamento di un oggetto suolo e creazione che contiene la sola geometria
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="file">Nome del file che contiene l'oggetto di formato .x di DirectX</param>
    ''' <param name="mmat">Array di materiali trovati .Length>0 se trovato</param>
    ''' <param name="mtex">Array di texture caricate. ha sempre la stessa dimensione dei materiali</param>
    ''' <returns>mesh caricata o Nothing se non riesce</returns>
    ''' <remarks></remarks>
    Public Function CaricaMesh(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal file As String, ByRef mmat() As Microsoft.DirectX.Direct3D.Material, ByRef mtex() As Microsoft.DirectX.Direct3D.Texture) As Microsoft.DirectX.Direct3D.Mesh
        Dim mtr() As Microsoft.DirectX.Direct3D.ExtendedMaterial = Nothing
        Dim m As Microsoft.DirectX.Direct3D.Mesh
        m = Microsoft.DirectX.Direct3D.Mesh.FromFile( _
            file, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            dev, _
            mtr)
        ' If the file has no materials, mmat and mtex are left as the caller passed them, possibly
        ' Nothing.
        If (Not (mtr Is Nothing)) AndAlso (mtr.Length > 0) Then
            ' mmat and mtex have the same length. Element i belongs to subset i, which DisegnaMesh
            ' relies on.
            ReDim mmat(mtr.Length - 1)
            ReDim mtex(mtr.Length - 1)
            For i As Integer = 0 To mtr.Length - 1
                mmat(i) = mtr(i).Material3D
                ' A material with no texture, or with a file found in neither place, leaves
                ' mtex(i) as Nothing, which draws that subset untextured.
                If Not String.IsNullOrEmpty(mtr(i).TextureFilename) Then
                    ' The texture name is tried first as written, absolute or relative to the
                    ' current directory. Only then is it tried relative to the folder of the .x
                    ' file.
                    If System.IO.File.Exists(mtr(i).TextureFilename) Then
                        mtex(i) = Microsoft.DirectX.Direct3D.TextureLoader.FromFile( _
                                  dev, _
                                  mtr(i).TextureFilename)
                    Else
                        Dim dr As String = System.IO.Path.GetDirectoryName(file)
                        dr = dr & System.IO.Path.DirectorySeparatorChar & mtr(i).TextureFilename
                        If System.IO.File.Exists(dr) Then
                            mtex(i) = Microsoft.DirectX.Direct3D.TextureLoader.FromFile( _
                                      dev, _
                                      dr)
                        End If
                    End If
                End If
            Next
        End If
        Return m
    End Function

    ''' <summary>
    ''' Caricamento di un oggetto suolo e creazione che contiene la sola geometria
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="s">Nome stream nominale dell'oggetto da caricare</param>
    ''' <param name="mmat">Array di materiali trovati .Length>0 se trovato</param>
    ''' <param name="mtex">Array di texture caricate, solo se i nomi sono assoluti. ha sempre la stessa dimensione dei materiali</param>
    ''' <returns>mesh caricata o Nothing se non riesce</returns>
    ''' <remarks></remarks>
    Public Function CaricaMesh(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal s As System.IO.Stream, ByRef mmat() As Microsoft.DirectX.Direct3D.Material, ByRef mtex() As Microsoft.DirectX.Direct3D.Texture) As Microsoft.DirectX.Direct3D.Mesh
        Dim mtr() As Microsoft.DirectX.Direct3D.ExtendedMaterial = Nothing
        Dim m As Microsoft.DirectX.Direct3D.Mesh
        m = Microsoft.DirectX.Direct3D.Mesh.FromStream( _
            s, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            dev, _
            mtr)
        If (Not (mtr Is Nothing)) AndAlso (mtr.Length > 0) Then
            ReDim mmat(mtr.Length - 1)
            ReDim mtex(mtr.Length - 1)
            For i As Integer = 0 To mtr.Length - 1
                mmat(i) = mtr(i).Material3D
                If Not String.IsNullOrEmpty(mtr(i).TextureFilename) Then
                    ' A stream has no folder, so only names that resolve as written are loaded.
                    If System.IO.File.Exists(mtr(i).TextureFilename) Then
                        mtex(i) = Microsoft.DirectX.Direct3D.TextureLoader.FromFile( _
                                  dev, _
                                  mtr(i).TextureFilename)
                    Else
                        mtex(i) = Nothing
                    End If
                End If
            Next
        End If
        Return m
    End Function

    ''' <summary>
    ''' Creazione di un oggetto DirectX rappresentativo di una superficie di estrusione
    ''' di una polilinea di costruzione lungo la dimensione z
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="pol">Polilinea costruttiva</param>
    ''' <param name="hz">Altezza</param>
    ''' <param name="nl">Numero di suddivisioni nel senso dell'altezza z dell'oggetto</param>
    ''' <returns>Mesh Creata</returns>
    ''' <remarks></remarks>
    Public Function CreaMeshSupXYEstrusaZ(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal pol As G2dPolilinea, ByVal hz As Double, ByVal nl As Integer) As Microsoft.DirectX.Direct3D.Mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream
        Dim ngvb As Microsoft.DirectX.GraphicsStream
        Dim nii As Integer
        Dim nih As Double
        Dim ni As Microsoft.DirectX.Direct3D.IndexBuffer
        Dim m As Microsoft.DirectX.Direct3D.Mesh

        'Numero vertici
        Dim nv As Integer = pol.NumVertici * (nl + 1)
        ' Each of the nl bands has (NumVertici - 1) quads of two triangles. For 4 vertices and nl
        ' = 2 that is 12 triangles over 12 vertices.
        nii = 2 * (pol.NumVertici - 1) * nl

        'Spostamento integrale verso l'alto
        nih = hz / nl

        'Esegue 
        m = New Microsoft.DirectX.Direct3D.Mesh( _
            nii, _
            nv, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Normal, _
            dev)

        'Riempie il vertex buffer della mesh
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        nv0 = m.VertexBuffer
        ngvb = nv0.Lock(0, 0, 0)
        ' Level i sits at height nih * i, so the levels run from 0 up to hz. For example, hz = 3
        ' and nl = 3 give heights 0, 1, 2 and 3.
        For i As Integer = 0 To nl
            For j As Integer = 0 To pol.NumVertici - 1
                Dim spv As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
                spv.Position = LHPunto(pol.Vertice(j).x, pol.Vertice(j).y, nih * i)
                ' The normal is left at zero here and filled in by ComputeNormals at the end.
                ngvb.Write(spv)
            Next
        Next
        nv0.Unlock()
        nv0.Dispose()

        'Riempie l'index buffer della mesh
        ni = m.IndexBuffer
        ngva = ni.Lock(0, 0, 0)
        For i As Integer = 0 To nl - 1
            For j As Integer = 0 To pol.NumVertici - 2
                'Numerazione interna anti oraria
                Dim p00 As Int16
                Dim p01 As Int16
                ' Vertex (level i, position j) lives at index i * n + j, where n is the vertices
                ' per level. The two triangles of each quad are (p00, p00+1, p01) and (p01, p00+1,
                ' p01+1). For n = 4 at i = 0, j = 0 the indices are 0, 1, 4, 4, 1, 5.
                p00 = (i * pol.NumVertici + j)
                p01 = ((i + 1) * pol.NumVertici + j)
                ngva.Write(p00)
                ngva.Write(p00 + 1S)
                ngva.Write(p01)
                ngva.Write(p01)
                ngva.Write(p00 + 1S)
                ngva.Write(p01 + 1S)
            Next
        Next
        ni.Unlock()
        ni.Dispose()

        'Ettimizza la geometria della mesh
        OttimizzaMesh(m, 0.01)

        'Calcola le normali
        m.ComputeNormals()

        'Ritorna la mesh
        Return m
    End Function

    ''' <summary>
    ''' Creazione di un oggetto DirectX rappresentativo di una superficie di collegamento
    ''' di due polilinee di costruzione allineate lungo la dimensione z
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="pol0">Polilinea costruttiva ad altezza 0</param>
    ''' <param name="pol1">Polilinea costruttiva ad altezza dz</param>
    ''' <param name="dz">Altezza</param>
    ''' <param name="nl">Numero di suddivisioni nel senso dell'altezza z dell'oggetto</param>
    ''' <returns>Mesh Creata</returns>
    ''' <remarks></remarks>
    Public Function CreaMeshSupXYCollegateZ(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal pol0 As G2dPolilinea, ByVal pol1 As G2dPolilinea, ByVal dz As Double, ByVal nl As Integer) As Microsoft.DirectX.Direct3D.Mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream
        Dim ngvb As Microsoft.DirectX.GraphicsStream
        Dim ni As Microsoft.DirectX.Direct3D.IndexBuffer
        Dim m As Microsoft.DirectX.Direct3D.Mesh

        ' Only the first nnv vertices of the longer polyline are used, so the extra vertices are
        ' dropped without error.
        Dim nnv As Integer = System.Math.Min(pol0.NumVertici, pol1.NumVertici)

        'Numero vertici
        Dim nv As Integer = nnv * (nl + 1)
        Dim nf As Integer = 2 * (nnv - 1) * nl

        'Esegue 
        m = New Microsoft.DirectX.Direct3D.Mesh( _
            nf, _
            nv, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Normal, _
            dev)

        'Riempie il vertex buffer della mesh
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        nv0 = m.VertexBuffer
        ngvb = nv0.Lock(0, 0, 0)
        For i As Integer = 0 To nl
            ' t runs 0, 1/nl, ..., 1 across the levels: pol0 at level 0 and pol1 at level nl.
            Dim t As Double = i * (1 / nl)
            For j As Integer = 0 To nnv - 1
                ' pol0 is placed at height 0 and pol1 at height dz, both in application
                ' coordinates before the LHPunto swap.
                Dim p0 As New G3dPunto(pol0.Vertice(j).x, pol0.Vertice(j).y, 0)
                Dim p1 As New G3dPunto(pol1.Vertice(j).x, pol1.Vertice(j).y, dz)
                Dim p As G3dPunto = G3d.PuntoMedio(p0, p1, t)
                Dim spv As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
                spv.Position = DirX.LHPunto(p)
                ngvb.Write(spv)
            Next
        Next
        nv0.Unlock()
        nv0.Dispose()

        'Riempie l'index buffer della mesh
        ni = m.IndexBuffer
        ngva = ni.Lock(0, 0, 0)
        For i As Integer = 0 To nl - 1
            For j As Integer = 0 To nnv - 2
                'Numerazione interna anti oraria
                Dim p00 As Int16
                Dim p01 As Int16
                p00 = (i * nnv + j)
                p01 = ((i + 1) * nnv + j)
                ngva.Write(p00)
                ngva.Write(p00 + 1S)
                ngva.Write(p01)
                ngva.Write(p01)
                ngva.Write(p00 + 1S)
                ngva.Write(p01 + 1S)
            Next
        Next
        ni.Unlock()
        ni.Dispose()

        'Ettimizza la geometria della mesh
        OttimizzaMesh(m, 0.01)

        'Calcola le normali
        m.ComputeNormals()

        'Ritorna la mesh
        Return m
    End Function

    ''' <summary>
    ''' Creazione di un oggetto DirectX rappresentativo di una superficie di collegamento
    ''' di due polilinee di costruzione allineate lungo la dimensione z
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="pol0">Polilinea costruttiva ad altezza 0</param>
    ''' <param name="pol1">Polilinea costruttiva ad altezza h</param>
    ''' <param name="nl">Numero di segmenti di partizionamento in altezza della superficie</param>
    ''' <returns>Mesh Creata</returns>
    ''' <remarks></remarks>
    Public Function CreaMeshSupPoli3dCollegate(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, ByVal nl As Integer) As Microsoft.DirectX.Direct3D.Mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream
        Dim ngvb As Microsoft.DirectX.GraphicsStream
        Dim ni As Microsoft.DirectX.Direct3D.IndexBuffer
        Dim m As Microsoft.DirectX.Direct3D.Mesh

        Dim nnv As Integer = System.Math.Min(pol0.NumVertici, pol1.NumVertici)

        'Numero vertici
        Dim nv As Integer = nnv * (nl + 1)
        Dim nf As Integer = 2 * (nnv - 1) * nl

        'Esegue 
        m = New Microsoft.DirectX.Direct3D.Mesh( _
            nf, _
            nv, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Normal, _
            dev)

        'Riempie il vertex buffer della mesh
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        nv0 = m.VertexBuffer
        ngvb = nv0.Lock(0, 0, 0)
        For i As Integer = 0 To nl
            For j As Integer = 0 To nnv - 1
                Dim spv As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
                spv.Position = DirX.LHPunto(G3d.PuntoMedio(pol0.Vertice(j), pol1.Vertice(j), i * (1 / nl)))
                ngvb.Write(spv)
            Next
        Next
        nv0.Unlock()
        nv0.Dispose()

        'Riempie l'index buffer della mesh
        ni = m.IndexBuffer
        ngva = ni.Lock(0, 0, 0)
        For i As Integer = 0 To nl - 1
            For j As Integer = 0 To nnv - 2
                'Numerazione interna anti oraria
                Dim p00 As Int16
                Dim p01 As Int16
                p00 = (i * nnv + j)
                p01 = ((i + 1) * nnv + j)
                ngva.Write(p00)
                ngva.Write(p00 + 1S)
                ngva.Write(p01)
                ngva.Write(p01)
                ngva.Write(p00 + 1S)
                ngva.Write(p01 + 1S)
            Next
        Next
        ni.Unlock()
        ni.Dispose()

        'Ettimizza la geometria della mesh
        OttimizzaMesh(m, 0.01)

        'Calcola le normali
        m.ComputeNormals()

        'Ritorna la mesh
        Return m
    End Function

    ''' <summary>
    ''' Creazione di un oggetto DirectX rappresentativo di una superficie di collegamento
    ''' di due polilinee di costruzione allineate lungo la dimensione z
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="pol0">Polilinea costruttiva ad altezza 0</param>
    ''' <param name="pol1">Polilinea costruttiva ad altezza h</param>
    ''' <param name="col0">Colore punti polilinea ad altezza 0</param>
    ''' <param name="col1">Colore punti polilinea ad altezza h</param>
    ''' <param name="nl">Numero di segmenti di partizionamento in altezza della superficie</param>
    ''' <returns>Mesh Creata</returns>
    ''' <remarks></remarks>
    Public Function CreaMeshSupPoli3dCollegate(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, ByVal col0 As Color, ByVal col1 As Color, ByVal nl As Integer) As Microsoft.DirectX.Direct3D.Mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream
        Dim ngvb As Microsoft.DirectX.GraphicsStream
        Dim ni As Microsoft.DirectX.Direct3D.IndexBuffer
        Dim m As Microsoft.DirectX.Direct3D.Mesh

        Dim nnv As Integer = System.Math.Min(pol0.NumVertici, pol1.NumVertici)

        'Numero vertici
        Dim nv As Integer = nnv * (nl + 1)
        Dim nf As Integer = 2 * (nnv - 1) * nl

        'Esegue 
        m = New Microsoft.DirectX.Direct3D.Mesh( _
            nf, _
            nv, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Diffuse, _
            dev)

        'Riempie il vertex buffer della mesh
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        nv0 = m.VertexBuffer
        ngvb = nv0.Lock(0, 0, 0)
        For i As Integer = 0 To nl
            For j As Integer = 0 To nnv - 1
                Dim spv As New Microsoft.DirectX.Direct3D.CustomVertex.PositionColored
                spv.Position = DirX.LHPunto(G3d.PuntoMedio(pol0.Vertice(j), pol1.Vertice(j), i * (1 / nl)))
                ' The colour is blended with the same parameter as the position, so each level has
                ' one uniform colour.
                spv.Color = Col.ColoreMedio(col0, col1, (i * (1.0! / nl))).ToArgb
                ngvb.Write(spv)
            Next
        Next
        nv0.Unlock()
        nv0.Dispose()

        'Riempie l'index buffer della mesh
        ni = m.IndexBuffer
        ngva = ni.Lock(0, 0, 0)
        For i As Integer = 0 To nl - 1
            For j As Integer = 0 To nnv - 2
                'Numerazione interna anti oraria
                Dim p00 As Int16
                Dim p01 As Int16
                p00 = (i * nnv + j)
                p01 = ((i + 1) * nnv + j)
                ngva.Write(p00)
                ngva.Write(p00 + 1S)
                ngva.Write(p01)
                ngva.Write(p01)
                ngva.Write(p00 + 1S)
                ngva.Write(p01 + 1S)
            Next
        Next
        ni.Unlock()
        ni.Dispose()

        'Ettimizza la geometria della mesh
        OttimizzaMesh(m, 0.01)

        'Ritorna la mesh
        Return m
    End Function

    ''' <summary>
    ''' Creazione di un oggetto DirectX rappresentativo di una superficie di collegamento
    ''' di due polilinee di costruzione allineate lungo la dimensione z
    ''' </summary>
    ''' <param name="dev">Device DirectX</param>
    ''' <param name="pol0">Polilinea costruttiva ad altezza 0</param>
    ''' <param name="pol1">Polilinea costruttiva ad altezza h</param>
    ''' <param name="u0">Punto iniziale asse x della texture</param>
    ''' <param name="u1">Punto finale asse x della texture</param>
    ''' <param name="v0">Punto iniziale asse y della texture</param>
    ''' <param name="v1">Punto finale asse y della texture</param>
    ''' <param name="nl">Numero di segmenti di partizionamento in altezza della superficie</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreaMeshSupPoli3dCollegate(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, ByVal u0 As Single, ByVal u1 As Single, ByVal v0 As Single, ByVal v1 As Single, ByVal nl As Integer) As Microsoft.DirectX.Direct3D.Mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream
        Dim ngvb As Microsoft.DirectX.GraphicsStream
        Dim ni As Microsoft.DirectX.Direct3D.IndexBuffer
        Dim m As Microsoft.DirectX.Direct3D.Mesh

        Dim nnv As Integer = System.Math.Min(pol0.NumVertici, pol1.NumVertici)

        'Numero vertici
        Dim nv As Integer = nnv * (nl + 1)
        Dim nf As Integer = 2 * (nnv - 1) * nl

        'Esegue 
        m = New Microsoft.DirectX.Direct3D.Mesh( _
            nf, _
            nv, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Texture1, _
            dev)

        'Riempie il vertex buffer della mesh
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        nv0 = m.VertexBuffer
        ngvb = nv0.Lock(0, 0, 0)
        For i As Integer = 0 To nl
            For j As Integer = 0 To nnv - 1
                Dim spv As New Microsoft.DirectX.Direct3D.CustomVertex.PositionTextured
                spv.Position = DirX.LHPunto(G3d.PuntoMedio(pol0.Vertice(j), pol1.Vertice(j), i * (1 / nl)))
                ' Tu follows the height level from u0 to u1, and Tv follows the position along the
                ' polyline from v0 to v1. For example, u0 = 0, u1 = 1 and nl = 4 give Tu = 0,
                ' 0.25, 0.5, 0.75 and 1.
                spv.Tu = u0 + (u1 - u0) * i * (1.0! / nl)
                spv.Tv = v0 + (v1 - v0) * j * (1.0! / (nnv - 1))
                ngvb.Write(spv)
            Next
        Next
        nv0.Unlock()
        nv0.Dispose()

        'Riempie l'index buffer della mesh
        ni = m.IndexBuffer
        ngva = ni.Lock(0, 0, 0)
        For i As Integer = 0 To nl - 1
            For j As Integer = 0 To nnv - 2
                'Numerazione interna anti oraria
                Dim p00 As Int16
                Dim p01 As Int16
                p00 = (i * nnv + j)
                p01 = ((i + 1) * nnv + j)
                ngva.Write(p00)
                ngva.Write(p00 + 1S)
                ngva.Write(p01)
                ngva.Write(p01)
                ngva.Write(p00 + 1S)
                ngva.Write(p01 + 1S)
            Next
        Next
        ni.Unlock()
        ni.Dispose()

        'Ettimizza la geometria della mesh
        OttimizzaMesh(m, 0.01)

        'Ritorna la mesh
        Return m
    End Function

    ''' <summary>
    ''' Creazione di un oggetto DirectX rappresentativo di una superficie piana poligonale
    ''' </summary>
    ''' <param name="dev">Device Direct3D</param>
    ''' <param name="pol">Polilinea Poligonale 3D</param>
    ''' <param name="ivt">Indici di formazione della superficie piana poligonale (deve essere multipla di 3)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreaMeshSupPoligono3d(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal pol As G3dPolilinea, ByVal ivt() As Integer) As Microsoft.DirectX.Direct3D.Mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream
        Dim ngvb As Microsoft.DirectX.GraphicsStream
        Dim ni As Microsoft.DirectX.Direct3D.IndexBuffer
        Dim m As Microsoft.DirectX.Direct3D.Mesh

        'Numero vertici & Facce
        Dim nf As Integer = ivt.Length \ 3
        Dim nv As Integer = nf * 3

        'Esegue 
        m = New Microsoft.DirectX.Direct3D.Mesh( _
            nf, _
            nv, _
            Microsoft.DirectX.Direct3D.MeshFlags.Managed, _
            Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Normal, _
            dev)

        'Riempie il vertex buffer della mesh
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        nv0 = m.VertexBuffer
        ngvb = nv0.Lock(0, 0, 0)
        ' The vertex buffer holds nf * 3 entries, so the polyline must not have more vertices than
        ' that.
        For j As Integer = 0 To pol.NumVertici - 1
            Dim spv As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            spv.Position = DirX.LHPunto(pol.Vertice(j))
            ngvb.Write(spv)
        Next
        nv0.Unlock()
        nv0.Dispose()

        'Riempie l'index buffer della mesh
        ni = m.IndexBuffer
        ngva = ni.Lock(0, 0, 0)
        For j As Integer = 0 To nv - 1
            'Numerazione interna anti oraria
            Dim p00 As Int16
            ' Each index in ivt must refer to a polyline vertex and fit in Int16.
            p00 = ivt(j)
            ngva.Write(p00)
        Next
        ni.Unlock()
        ni.Dispose()

        'Ettimizza la geometria della mesh
        OttimizzaMesh(m, 0.01)

        'Calcola le normali
        m.ComputeNormals()

        'Ritorna la mesh
        Return m
    End Function

#End Region

#Region "Disegno delle Mesh"

    ''' <summary>
    ''' Disegno della mesh all'interno del device corrente
    ''' </summary>
    ''' <param name="dev">Device attuale</param>
    ''' <param name="m">Mesh da disegnare</param>
    ''' <param name="mmat">Materiali custom forniti nella struttura con cui la mesh è stata creata</param>
    ''' <param name="mtex">Texture per tutti i materiali</param>
    ''' <remarks></remarks>
    Public Sub DisegnaMesh(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByRef mmat() As Microsoft.DirectX.Direct3D.Material, ByRef mtex() As Microsoft.DirectX.Direct3D.Texture)
        ' mtex must be at least as long as mmat. Subset mi is drawn with material mi and texture
        ' mi.
        For mi As Integer = 0 To mmat.Length - 1
            dev.Material = mmat(mi)
            dev.SetTexture(0, mtex(mi))
            m.DrawSubset(mi)
        Next
    End Sub

    ''' <summary>
    ''' Disegno della mesh all'interno del device corrente
    ''' </summary>
    ''' <param name="dev">Device attuale</param>
    ''' <param name="m">Mesh da disegnare</param>
    ''' <param name="c">Colore dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub DisegnaMeshWireFrame(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByVal c As Color)
        ' Only subset 0 is drawn, with a single colour.
        Dim mmat As Integer = 1
        ImpostaWireFrame(dev, c)
        For mi As Integer = 0 To mmat - 1
            m.DrawSubset(mi)
        Next
    End Sub

    ''' <summary>
    ''' Aggiunta della normale alla mesh preesistente se non già esistente
    ''' </summary>
    ''' <param name="m">Mesh da modificare</param>
    ''' <param name="dev">Device Rendering</param>
    ''' <returns>Mesh modificata ( Nuovo oggetto se m non ha normali, altrimenti m)</returns>
    ''' <remarks></remarks>
    Public Function AggiungiNormaliAMesh(ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByVal dev As Microsoft.DirectX.Direct3D.Device) As Microsoft.DirectX.Direct3D.Mesh
        If ((m.VertexFormat And Microsoft.DirectX.Direct3D.VertexFormats.Normal) <> Microsoft.DirectX.Direct3D.VertexFormats.Normal) Then
            'Aggiunge in formato geometrico alla mesh delle normali ( va a sostituirla)
            Dim mt As Microsoft.DirectX.Direct3D.Mesh
            ' The clone replaces the original, and the original is disposed. The caller must use
            ' the returned mesh and drop its old reference.
            mt = m.Clone(m.Options.Value, m.VertexFormat Or Microsoft.DirectX.Direct3D.VertexFormats.Normal, dev)
            m.Dispose()
            m = mt
        End If
        ' Normals are recomputed even when the mesh already had them, which overwrites the stored
        ' values.
        m.ComputeNormals()
        Return m
    End Function

    ''' <summary>
    ''' Esecuzione dell'ottimizzazione della geometria disponibile
    ''' </summary>
    ''' <param name="m"></param>
    ''' <param name="eps"></param>
    ''' <remarks></remarks>
    Public Sub OttimizzaMesh(ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByVal eps As Single)
        ' The adjacency array has three entries per face, one for each edge. Vertices closer than
        ' eps are treated as shared when finding neighbouring faces.
        Dim ardj(m.NumberFaces * 3 - 1) As Integer
        m.GenerateAdjacency(eps, ardj)
        m.OptimizeInPlace(Microsoft.DirectX.Direct3D.MeshFlags.OptimizeVertexCache, ardj)
    End Sub

    ''' <summary>
    ''' Riempie la texture dellla mesh con una generatricie casuale di colori
    ''' </summary>
    ''' <param name="tex"></param>
    ''' <remarks></remarks>
    Public Sub RiempiTextureCasuale(ByVal tex As Microsoft.DirectX.Direct3D.Texture)
        Dim sdsc As Microsoft.DirectX.Direct3D.SurfaceDescription
        sdsc = tex.GetLevelDescription(0)
        Dim ia2(,) As Integer
        Dim ia As Integer
        Dim i0 As Integer
        Dim i1 As Integer
        ' The locked level-0 surface is seen as a Width by Height integer array. Each element is
        ' one 32-bit ARGB texel, which assumes a 32-bit texture format.
        ia2 = tex.LockRectangle(GetType(Integer), 0, 0, New Integer() {sdsc.Width, sdsc.Height})
        Dim rn As New System.Random
        For i0 = 0 To sdsc.Width - 1
            For i1 = 0 To sdsc.Height - 1
                ' Next(255) returns 0 to 254 for each channel, and alpha is always 255.
                ia = Color.FromArgb(rn.Next(255), rn.Next(255), rn.Next(255)).ToArgb
                ia2(i0, i1) = ia
            Next
        Next
        tex.UnlockRectangle(0)
    End Sub

    ''' <summary>
    ''' Riempie la texture dellla mesh con un gradiente di colori
    ''' </summary>
    ''' <param name="tex"></param>
    ''' <remarks></remarks>
    Public Sub RiempiTextureGradiente(ByVal c0 As Color, ByVal c1 As Color, ByVal tex As Microsoft.DirectX.Direct3D.Texture)
        Dim sdsc As Microsoft.DirectX.Direct3D.SurfaceDescription
        sdsc = tex.GetLevelDescription(0)
        Dim ia2(,) As Integer
        Dim ia As Integer
        Dim ic As Color
        Dim i0 As Integer
        Dim i1 As Integer
        Dim it As Single
        ia2 = tex.LockRectangle(GetType(Integer), 0, 0, New Integer() {sdsc.Width, sdsc.Height})
        For i1 = 0 To sdsc.Height - 1
            ' The weight is 1 on row 0 and 0 on the last row. For example, Height = 5 gives 1,
            ' 0.75, 0.5, 0.25 and 0 down the rows.
            it = (sdsc.Height - 1.0! - i1) / (sdsc.Height - 1.0!)
            ic = Col.ColoreMedio(c0, c1, it)
            ia = ic.ToArgb
            For i0 = 0 To sdsc.Width - 1
                ia2(i0, i1) = ia
            Next
        Next
        tex.UnlockRectangle(0)
    End Sub

#End Region

#Region "Opzioni di Disegno"

    ''' <summary>
    ''' Opzioni di disegno generali da mandare alla routine di disegno per funzionamento
    ''' standard, indipendentemente dalle modalità locali ed eccezionali
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public NotInheritable Class OpzDisegno
        '
        ' Regola globale di rigenerazione della mesh geometria
        '
        Private m_dreg As Boolean
        Public Property DevRegen() As Boolean
            Get
                Return m_dreg
            End Get
            Set(ByVal value As Boolean)
                m_dreg = value
            End Set
        End Property
        '
        ' Regola globale di resettaggio della parte visuale
        '
        Private m_dres As Boolean
        Public Property DevReset() As Boolean
            Get
                Return m_dres
            End Get
            Set(ByVal value As Boolean)
                m_dres = value
            End Set
        End Property
        '
        ' Opzioni di fondo e sfondo della scena
        '
        Private m_cs As Color
        Public Property ColoreSfondo() As Color
            Get
                Return m_cs
            End Get
            Set(ByVal value As Color)
                m_cs = value
            End Set
        End Property
        Private m_ila As Boolean
        Public Property IlluminazioneAttiva() As Boolean
            Get
                Return m_ila
            End Get
            Set(ByVal value As Boolean)
                m_ila = value
            End Set
        End Property
        Private m_ila_sp As Boolean
        Public Property IlluminazioneSpeculareAttiva() As Boolean
            Get
                Return m_ila_sp
            End Get
            Set(ByVal value As Boolean)
                m_ila_sp = value
            End Set
        End Property
        '
        ' Matrici di visibilità e proiezione della scena
        '
        Private m_mview As Microsoft.DirectX.Matrix
        Public Property MatriceVista() As Microsoft.DirectX.Matrix
            Get
                Return m_mview
            End Get
            Set(ByVal value As Microsoft.DirectX.Matrix)
                m_mview = value
            End Set
        End Property
        Private m_mproj As Microsoft.DirectX.Matrix
        Public Property MatriceProiezione() As Microsoft.DirectX.Matrix
            Get
                Return m_mproj
            End Get
            Set(ByVal value As Microsoft.DirectX.Matrix)
                m_mproj = value
            End Set
        End Property
        Private m_vp As Microsoft.DirectX.Direct3D.Viewport
        Public Property Superficie() As Microsoft.DirectX.Direct3D.Viewport
            Get
                Return m_vp
            End Get
            Set(ByVal value As Microsoft.DirectX.Direct3D.Viewport)
                m_vp = value
            End Set
        End Property
        '
        ' Risorse Di riferimento alla gestione delle texture e degli elementi custom
        '
        Private m_ris As DirXRisorse
        Public Property Risorse() As DirXRisorse
            Get
                Return m_ris
            End Get
            Set(ByVal value As DirXRisorse)
                m_ris = value
            End Set
        End Property
        '#####
        '##### Tempo
        '#####
        Private m_tatt As Boolean
        Private m_tass As Single
        Private m_tint As Single
        Public Property TempoAttivo() As Boolean
            Get
                Return m_tatt
            End Get
            Set(ByVal value As Boolean)
                m_tatt = value
            End Set
        End Property
        Public Property TempoTotale() As Single
            Get
                Return m_tass
            End Get
            Set(ByVal value As Single)
                m_tass = value
            End Set
        End Property
        Public Property TempoIntervallo() As Single
            Get
                Return m_tint
            End Get
            Set(ByVal value As Single)
                m_tint = value
            End Set
        End Property
        '#####
        '##### Trasformazione
        '#####
        Private m_tru As Boolean
        Public Property TrasfApplica() As Boolean
            Get
                Return m_tru
            End Get
            Set(ByVal value As Boolean)
                m_tru = value
            End Set
        End Property
        Private m_trg3d As New G3dTrasf
        Public Property TrasfG3d() As G3dTrasf
            Get
                Return m_trg3d
            End Get
            Set(ByVal value As G3dTrasf)
                m_trg3d = value
            End Set
        End Property
        Private m_trd3d As Microsoft.DirectX.Matrix
        Public Property TrasfD3D() As Microsoft.DirectX.Matrix
            Get
                Return m_trd3d
            End Get
            Set(ByVal value As Microsoft.DirectX.Matrix)
                m_trd3d = value
            End Set
        End Property
        Public Sub TrasfImpostaIdentita()
            ' Resetting to identity also clears TrasfApplica. Every other setter turns it on.
            m_tru = False
            m_trg3d.ImpIdentita()
            m_trd3d = Microsoft.DirectX.Matrix.Identity
        End Sub
        Public Sub TrasfImposta(ByVal tr As G3dTrasf)
            m_tru = True
            m_trg3d = tr
            ' After every change the DirectX matrix is rebuilt from the application matrix, so the
            ' two stay in step.
            LHTrasfGenerica(m_trg3d, m_trd3d)
        End Sub
        Public Sub TrasfCombinaPrima(ByVal tr As G3dTrasf)
            m_tru = True
            m_trg3d.ComponiSeconda(tr)
            LHTrasfGenerica(m_trg3d, m_trd3d)
        End Sub
        Public Sub TrasfCombinaSeconda(ByVal tr As G3dTrasf)
            m_tru = True
            m_trg3d.ComponiPrima(tr)
            LHTrasfGenerica(m_trg3d, m_trd3d)
        End Sub
        '#####
        '##### Parametri del limitatore di contesto
        '#####
        Friend Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Impostazione abilitata al disegno
        ''' </summary>
        ''' <remarks></remarks>
        Private m_lmd As Boolean
        Friend Property LimitiDisegna() As Boolean
            Get
                Return m_lmd
            End Get
            Set(ByVal value As Boolean)
                m_lmd = value
            End Set
        End Property
        ''' <summary>
        ''' Impostazione colore del limitatore 
        ''' </summary>
        ''' <remarks></remarks>
        Private m_lmc As Color
        Friend Property LimitiColore() As Color
            Get
                Return m_lmc
            End Get
            Set(ByVal value As Color)
                m_lmc = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Classe che contine le informazioni di base del tempo
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public NotInheritable Class Tempo
        Private m_tc As Integer
        Private m_nt As Integer
        Private m_dt As Integer
        Private m_ta As Boolean
        Public Sub New()
            m_tc = 0
            m_nt = 0
            m_dt = 0
            m_ta = False
        End Sub
        ''' <summary>
        ''' Attivazione o disattivazione del timer
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Attivo() As Boolean
            Get
                Return m_ta
            End Get
        End Property
        ''' <summary>
        ''' Tempo in millisecondi totale
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Secondi() As Single
            Get
                ' m_nt holds milliseconds, so 2500 gives 2.5 seconds.
                Return 0.001! * m_nt
            End Get
        End Property
        ''' <summary>
        ''' Tempo in millisecondi dall'ultima chiamata al metodo di avanzamento
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Intervallo() As Single
            Get
                Return 0.001! * m_dt
            End Get
        End Property
        ''' <summary>
        ''' Tempo in tick, trasformabile in millisecondi con la formula ms0=1000/drq fra due segmenti
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property Tick() As Integer
            Get
                Return m_nt
            End Get
        End Property
        ''' <summary>
        ''' Avviamento del timer
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Avvia()
            m_ta = True
            ' Taking the base time here means the first Avanza after starting counts only from
            ' this moment.
            m_tc = Environment.TickCount() And Integer.MaxValue
        End Sub
        ''' <summary>
        ''' Interruzione del timer
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Interrompi()
            m_ta = False
        End Sub
        ''' <summary>
        ''' Azzeramento del timer a qualunque stato
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Azzera()
            ' The running state is kept, so a running timer carries on counting from zero.
            m_tc = Environment.TickCount() And Integer.MaxValue
            m_nt = 0
            m_dt = 0
        End Sub
        ''' <summary>
        ''' Incremento del tempo, se il tempo non è disponibile o differisce la durata dell'avanzamento è nullo
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub Avanza()
            'Ottiene il tempo di base
            Dim tc As Integer = Environment.TickCount() And Integer.MaxValue
            ' TickCount is masked to non-negative values. When the masked count wraps back below
            ' the previous reading, the base is reset to 0, so that step's interval is the whole
            ' current count.
            If (m_tc > tc) Then
                m_tc = 0
            End If
            ' While stopped, the base time still moves forward, so time spent paused is never
            ' added when the timer restarts.
            If m_ta Then
                m_dt = tc - m_tc
                m_nt += m_dt
            Else
                m_dt = 0
            End If
            m_tc = tc
        End Sub
    End Class

#End Region

#Region "Funzioni generiche di impostazione degli stati"

    Friend Sub ImpostaMaterialeSuperficie(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal col As Color)
        'Materiali
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        mt.Ambient = col
        mt.Diffuse = col
        mt.Specular = col
        ' 50 gives a fairly tight specular highlight. It has an effect only when specular lighting
        ' is on.
        mt.SpecularSharpness = 50.0!
        'Stadi
        dev.SetTexture(0, Nothing)
        dev.Material = mt
        ' Surfaces are drawn without culling, so an open surface stays visible from both sides.
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None
        dev.RenderState.Lighting = opzd.IlluminazioneAttiva
        dev.RenderState.DiffuseMaterialSource = Microsoft.DirectX.Direct3D.ColorSource.Material
        dev.RenderState.SpecularEnable = opzd.IlluminazioneSpeculareAttiva
        dev.RenderState.SpecularMaterialSource = Microsoft.DirectX.Direct3D.ColorSource.Material
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        ' Any colour alpha below 255 turns on the standard blend: result = source * a +
        ' destination * (1 - a). For example, A = 128 mixes about half and half.
        If (col.A <> 255) Then
            dev.RenderState.AlphaBlendEnable = True
            dev.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
            dev.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        Else
            dev.RenderState.AlphaBlendEnable = False
        End If
    End Sub

    Friend Sub ImpostaColoreSuperficie(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal ab As Boolean)
        'Texture, materiali ed illuminazione
        dev.SetTexture(0, Nothing)
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        dev.Material = mt
        'Stadi
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None
        ' With lighting off, the vertex colours are used as they are and the empty material has no
        ' effect.
        dev.RenderState.Lighting = False
        dev.RenderState.SpecularEnable = False
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        If ab Then
            dev.RenderState.AlphaBlendEnable = True
            dev.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
            dev.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        Else
            dev.RenderState.AlphaBlendEnable = False
        End If
    End Sub

    Friend Sub ImpostaTextureSuperficie(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal it As Integer)
        ' it is an index into opzd.Risorse.Texture. Risorse must be set before this call.
        ImpostaTextureSuperficie(dev, opzd, opzd.Risorse.Texture(it))
    End Sub

    Friend Sub ImpostaTextureSuperficie(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal tex As DirXTexture)
        'Texture, materiali ed illuminazione
        dev.SetTexture(0, tex.TextureOttieni(dev))
        'Stadi
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None
        dev.RenderState.Lighting = False
        dev.RenderState.SpecularEnable = False
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        If tex.UsaTrasparenza Then
            dev.RenderState.AlphaBlendEnable = True
            dev.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
            dev.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        Else
            dev.RenderState.AlphaBlendEnable = False
        End If
    End Sub

    Friend Sub ImpostaMaterialeSolido(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal col As Color)
        'Materiali
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        mt.Ambient = col
        mt.Diffuse = col
        mt.Specular = col
        mt.SpecularSharpness = 50.0!
        '
        dev.SetTexture(0, Nothing)
        dev.Material = mt
        dev.RenderState.Lighting = opzd.IlluminazioneAttiva
        dev.RenderState.DiffuseMaterialSource = Microsoft.DirectX.Direct3D.ColorSource.Material
        dev.RenderState.SpecularEnable = opzd.IlluminazioneSpeculareAttiva
        dev.RenderState.SpecularMaterialSource = Microsoft.DirectX.Direct3D.ColorSource.Material
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        ' A transparent solid also turns culling off so its far side shows through. An opaque
        ' solid culls counter-clockwise faces.
        If (col.A <> 255) Then
            dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None
            dev.RenderState.AlphaBlendEnable = True
            dev.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
            dev.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        Else
            dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.CounterClockwise
            dev.RenderState.AlphaBlendEnable = False
        End If
    End Sub

    Friend Sub ImpostaColoreSolido(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal ab As Boolean)
        'Colore
        dev.SetTexture(0, Nothing)
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        dev.Material = mt
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.CounterClockwise
        dev.RenderState.Lighting = False
        dev.RenderState.SpecularEnable = False
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        If ab Then
            dev.RenderState.AlphaBlendEnable = True
            dev.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
            dev.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        Else
            dev.RenderState.AlphaBlendEnable = False
        End If
    End Sub

    Friend Sub ImpostaTextureSolido(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal it As Integer)
        ImpostaTextureSolido(dev, opzd, opzd.Risorse.Texture(it))
    End Sub

    Friend Sub ImpostaTextureSolido(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno, ByVal tex As DirXTexture)
        'Texture, materiali ed illuminazione
        dev.SetTexture(0, tex.TextureOttieni(dev))
        'Stadi
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.CounterClockwise
        dev.RenderState.Lighting = False
        dev.RenderState.SpecularEnable = False
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        If tex.UsaTrasparenza Then
            dev.RenderState.AlphaBlendEnable = True
            dev.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
            dev.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        Else
            dev.RenderState.AlphaBlendEnable = False
        End If
    End Sub

    Friend Sub ImpostaSolido(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno)
        'Texture, materiali ed illuminazione
        dev.SetTexture(0, Nothing)
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        dev.Material = mt
        'Stadi
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.CounterClockwise
        dev.RenderState.Lighting = opzd.IlluminazioneAttiva
        dev.RenderState.SpecularEnable = opzd.IlluminazioneSpeculareAttiva
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        dev.RenderState.DepthBias = 0.0!
        dev.RenderState.AlphaBlendEnable = False
    End Sub

    Friend Sub ImpostaLinea(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal opzd As DirX.OpzDisegno)
        dev.SetTexture(0, Nothing)
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        dev.Material = mt
        'Impostazioni degli stadi
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None
        dev.RenderState.Lighting = False
        dev.RenderState.SpecularEnable = False
        ' Triangles are drawn as their edges.
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.WireFrame
        dev.RenderState.DepthBias = 0.0!
        dev.RenderState.AlphaBlendEnable = False
    End Sub

    Friend Sub ImpostaWireFrame(ByVal dev As Microsoft.DirectX.Direct3D.Device, ByVal c As Color)
        'Materiali
        Dim mt As New Microsoft.DirectX.Direct3D.Material
        ' Only the ambient term is set. With lighting on, the wireframe colour comes from this
        ' ambient colour and the ambient light, since diffuse is zero.
        mt.Ambient = c
        'Impostazioni standard
        dev.SetTexture(0, Nothing)
        dev.Material = mt
        'Impostazioni degli stadi
        dev.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None
        dev.RenderState.Lighting = True
        dev.RenderState.SpecularEnable = True
        dev.RenderState.DiffuseMaterialSource = Microsoft.DirectX.Direct3D.ColorSource.Material
        dev.RenderState.SpecularMaterialSource = Microsoft.DirectX.Direct3D.ColorSource.Material
        dev.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.WireFrame
        dev.RenderState.AlphaBlendEnable = False
    End Sub

#End Region

#Region "Funzioni generiche di intersezione con gli oggetti solidi"

    ''' <summary>
    ''' Trasformazione del raggio secondo la matrice invertita dell'oggetto
    ''' </summary>
    ''' <param name="pun">Punto di partenza</param>
    ''' <param name="vet">Vettore di direzione</param>
    ''' <param name="m">Matrice di trasformazione</param>
    ''' <remarks></remarks>
    Public Sub TrasformaRaggio(ByRef pun As Microsoft.DirectX.Vector3, ByRef vet As Microsoft.DirectX.Vector3, ByRef m As Microsoft.DirectX.Matrix)
        ' The start point takes the full matrix, including translation, while the direction takes
        ' only the 3x3 part. Passing the inverse of an object's world matrix brings the ray into
        ' that object's space.
        pun.TransformCoordinate(m)
        vet.TransformNormal(m)
        ' The direction is renormalised because scaling in the matrix changes its length, and
        ' IntersecaRaggioSfera needs a unit vector.
        vet.Normalize()
    End Sub

    ''' <summary>
    ''' Determina se il raggio attraversa la sfera
    ''' </summary>
    ''' <param name="pun">Punto di partenza del raggio</param>
    ''' <param name="vet">Vettore di direzione normalizzato</param>
    ''' <param name="cen">Centro della sfera</param>
    ''' <param name="rag">Raggio della sfera</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IntersecaRaggioSfera(ByVal pun As Microsoft.DirectX.Vector3, ByVal vet As Microsoft.DirectX.Vector3, ByVal cen As Microsoft.DirectX.Vector3, ByVal rag As Single) As Boolean
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim t0 As Single
        Dim t1 As Single
        ' This solves |pun + t * vet - cen|^2 = rag^2 as t^2 + b t + c = 0. The leading
        ' coefficient is 1 only because vet is a unit vector.
        Dim p0c As Microsoft.DirectX.Vector3 = pun - cen
        b = 2 * Microsoft.DirectX.Vector3.Dot(vet, p0c)
        c = Microsoft.DirectX.Vector3.Dot(p0c, p0c) - rag * rag
        d = b * b - 4 * c
        ' A negative discriminant means the line misses the sphere. Zero means it just touches it,
        ' which still counts as a hit.
        If (d < 0.0#) Then
            Return False
        End If
        d = Math.Sqrt(d)
        t0 = (-b + d) / 2
        t1 = (-b - d) / 2
        ' A hit needs at least one crossing at or ahead of the origin, so an origin inside the
        ' sphere also counts. For example, origin (0,0,0), vet (0,0,1), centre (0,0,5), radius 1
        ' give b = -10, c = 24, d = 2, roots 6 and 4: a hit. Both roots negative means the sphere
        ' is behind the ray.
        If (t0 >= 0.0!) OrElse (t1 >= 0.0!) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Ottiene i vertici per cui è passato il raggio per costruire il triangolo
    ''' </summary>
    ''' <param name="m">Mesh oggetto dell'intersezione</param>
    ''' <param name="ii">Informazione di intersezione triangolo</param>
    ''' <returns>Array dei vertici aggiornati</returns>
    ''' <remarks></remarks>
    Public Function VerticiIntersezione(ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByVal ii As Microsoft.DirectX.Direct3D.IntersectInformation) As Microsoft.DirectX.Direct3D.CustomVertex.PositionOnly()
        Dim ai(2) As Int16
        Dim aa() As Int16
        ' This assumes a 16-bit index buffer. The face's three indices are at FaceIndex * 3.
        aa = m.LockIndexBuffer(GetType(Int16), Microsoft.DirectX.Direct3D.LockFlags.ReadOnly, New Integer() {m.NumberFaces * 3})
        Array.Copy(aa, ii.FaceIndex * 3, ai, 0, 3)
        m.UnlockIndexBuffer()
        Dim v(2) As Microsoft.DirectX.Direct3D.CustomVertex.PositionOnly
        Dim gs As Microsoft.DirectX.GraphicsStream
        gs = m.LockVertexBuffer(Microsoft.DirectX.Direct3D.LockFlags.ReadOnly)
        ' Seeking by the mesh stride works for any vertex format, because the position is the
        ' first field of every vertex.
        gs.Seek(ai(0) * m.NumberBytesPerVertex, IO.SeekOrigin.Begin)
        v(0) = gs.Read(GetType(Microsoft.DirectX.Direct3D.CustomVertex.PositionOnly))
        gs.Seek(ai(1) * m.NumberBytesPerVertex, IO.SeekOrigin.Begin)
        v(1) = gs.Read(GetType(Microsoft.DirectX.Direct3D.CustomVertex.PositionOnly))
        gs.Seek(ai(2) * m.NumberBytesPerVertex, IO.SeekOrigin.Begin)
        v(2) = gs.Read(GetType(Microsoft.DirectX.Direct3D.CustomVertex.PositionOnly))
        m.UnlockVertexBuffer()
        Return v
    End Function

    ''' <summary>
    ''' Ottiene i vertici per cui è passato il raggio per costruire il triangolo
    ''' </summary>
    ''' <typeparam name="T">Tipo di vertice da identificare</typeparam>
    ''' <param name="m">Mesh oggetto dell'intersezione</param>
    ''' <param name="ii">Informazione di intersezione triangolo</param>
    ''' <returns>Array dei vertici aggiornati</returns>
    ''' <remarks></remarks>
    Public Function VerticiIntersezione(Of T As Structure)(ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByVal ii As Microsoft.DirectX.Direct3D.IntersectInformation) As T()
        Dim ai(2) As Int16
        Dim aa() As Int16
        aa = m.LockIndexBuffer(GetType(Int16), Microsoft.DirectX.Direct3D.LockFlags.ReadOnly, New Integer() {m.NumberFaces * 3})
        Array.Copy(aa, ii.FaceIndex * 3, ai, 0, 3)
        m.UnlockIndexBuffer()
        Dim v(2) As T
        Dim ga() As T
        ' The vertex buffer is read as an array of T, so T must have exactly the mesh's vertex
        ' layout and size.
        ga = m.LockVertexBuffer(GetType(T), Microsoft.DirectX.Direct3D.LockFlags.ReadOnly, New Integer() {m.NumberVertices})
        v(0) = ga(ai(0))
        v(1) = ga(ai(1))
        v(2) = ga(ai(2))
        m.UnlockVertexBuffer()
        Return v
    End Function

#End Region

#Region "Funzioni di determinazione degli estremi"

    ''' <summary>
    ''' Determina la sfera circoscritta alla mesh
    ''' </summary>
    ''' <param name="m">Mesh di cui calcolare la sfera circoscritta</param>
    ''' <param name="c">Centro della sfera</param>
    ''' <param name="r">Raggio della sfera</param>
    ''' <remarks></remarks>
    Public Sub SferaCircoscritta(ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByRef c As Microsoft.DirectX.Vector3, ByRef r As Single)
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        Dim nn As Integer
        Dim nv As Microsoft.DirectX.GraphicsStream
        nv0 = m.VertexBuffer
        nn = m.NumberVertices
        nv = nv0.Lock(0, 0, 0)
        ' The buffer taken from the mesh is disposed after use. The overloads that receive a
        ' buffer leave disposal to the caller.
        r = Microsoft.DirectX.Direct3D.Geometry.ComputeBoundingSphere(nv, nn, m.VertexFormat, c)
        nv0.Unlock()
        nv0.Dispose()
    End Sub

    ''' <summary>
    ''' Calcolo della sfera circoscritta di nv vertici
    ''' </summary>
    ''' <param name="vb">Vertex buffer della white list</param>
    ''' <param name="nv">Numero di vertici della white list</param>
    ''' <param name="vf">Formato dei vertici della white list</param>
    ''' <param name="c">Centro della sfera</param>
    ''' <param name="r">Raggio della sfera</param>
    ''' <remarks></remarks>
    Public Sub SferaCircoscritta(ByVal vb As Microsoft.DirectX.Direct3D.VertexBuffer, ByVal nv As Integer, ByVal vf As Microsoft.DirectX.Direct3D.VertexFormats, ByRef c As Microsoft.DirectX.Vector3, ByRef r As Single)
        Dim gs As Microsoft.DirectX.GraphicsStream
        gs = vb.Lock(0, 0, 0)
        r = Microsoft.DirectX.Direct3D.Geometry.ComputeBoundingSphere(gs, nv, vf, c)
        vb.Unlock()
    End Sub

    ''' <summary>
    ''' Determina il parallelepipedo circoscritto dai punti minimo a massimo della geometria
    ''' </summary>
    ''' <param name="m">Mesh di cui calcolare il parallelepipedo circoscritto</param>
    ''' <param name="pmin">Punto di minimi del parallelepipedo</param>
    ''' <param name="pmax">Punto di massimi del parallelepipedo</param>
    ''' <remarks></remarks>
    Public Sub ParallelepipedoCircoscritto(ByVal m As Microsoft.DirectX.Direct3D.Mesh, ByRef pmin As Microsoft.DirectX.Vector3, ByRef pmax As Microsoft.DirectX.Vector3)
        Dim nv0 As Microsoft.DirectX.Direct3D.VertexBuffer
        Dim nn As Integer
        Dim nv As Microsoft.DirectX.GraphicsStream
        nv0 = m.VertexBuffer
        nn = m.NumberVertices
        nv = nv0.Lock(0, 0, 0)
        Microsoft.DirectX.Direct3D.Geometry.ComputeBoundingBox(nv, nn, m.VertexFormat, pmin, pmax)
        nv0.Unlock()
        nv0.Dispose()
    End Sub

    ''' <summary>
    ''' Determina il parallelepipedo circoscritto dai punti minimo a massimo della geometria
    ''' </summary>
    ''' <param name="vb">Vertex buffer della white list</param>
    ''' <param name="nv">Numero di vertici della white list</param>
    ''' <param name="vf">Formato dei vertici della white list</param>
    ''' <param name="pmin">Punto di minimi del parallelepipedo</param>
    ''' <param name="pmax">Punto di massim del parallelepipedo</param>
    ''' <remarks></remarks>
    Public Sub ParallelepipedoCircoscritto(ByVal vb As Microsoft.DirectX.Direct3D.VertexBuffer, ByVal nv As Integer, ByVal vf As Microsoft.DirectX.Direct3D.VertexFormats, ByRef pmin As Microsoft.DirectX.Vector3, ByRef pmax As Microsoft.DirectX.Vector3)
        Dim gs As Microsoft.DirectX.GraphicsStream
        gs = vb.Lock(0, 0, 0)
        Microsoft.DirectX.Direct3D.Geometry.ComputeBoundingBox(gs, nv, vf, pmin, pmax)
        vb.Unlock()
    End Sub

#End Region

#Region "Funzioni generiche di definizione degli oggetti semplici"

    ''' <summary>
    ''' Definizione delle linee rappresentative di un parallelepipedo
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="lx">Lunghezza lungo la x</param>
    ''' <param name="ly">Lunghezza lungo la y</param>
    ''' <param name="lz">Lunghezza lungo la z</param>
    ''' <param name="nv">Numero di vertici totali dell'oggetto</param>
    ''' <param name="nl">Numero di linee totali dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub BCImpostaLineeParallelepipedo(ByVal dis As DirXDisegnatore, ByVal lx As Double, ByVal ly As Double, ByVal lz As Double, ByRef nv As Integer, ByRef nl As Integer)
        ' Halving the lengths centres the box on the origin.
        lx *= 0.5
        ly *= 0.5
        lz *= 0.5
        'Numeri
        nv = 8
        nl = 12
        'Vertici della mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream 'buffer indici
        Dim ngvb As Microsoft.DirectX.GraphicsStream 'buffer vertici
        Dim ngi As IDirXIndexBuffer(Of Short) 'indici
        Dim ngvv As IDirXVertexBuffer(Of Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal)  'buffer vertici
        'Vertici
        ngvv = dis.BCTriPosNor(nv)
        ngvb = ngvv.DinBlocca(nv, True)
        Dim pv As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
        'Ridefinizione
        pv.Position = LHPunto(-lx, -ly, -lz)
        ' 0.5773502692 is 1/sqrt(3), so (1,1,1)/sqrt(3) has length 1. Every line vertex gets this
        ' same fixed normal.
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        pv.Position = LHPunto(lx, -ly, -lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        pv.Position = LHPunto(lx, ly, -lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        pv.Position = LHPunto(-lx, ly, -lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        '
        pv.Position = LHPunto(-lx, -ly, lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        pv.Position = LHPunto(lx, -ly, lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        pv.Position = LHPunto(lx, ly, lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        pv.Position = LHPunto(-lx, ly, lz)
        pv.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
        ngvb.Write(pv)
        ngvb = Nothing
        ngvv.DinSblocca()
        'Indici
        ngi = dis.BCIndPosNor(2 * nl)
        ngva = ngi.DinBlocca(2 * nl, True)
        ' Line-list pairs: four edges of the lower face, four of the upper face, then four
        ' uprights i to i+4, for 12 lines and 24 indices.
        ngva.Write(CType(0, Short))
        ngva.Write(CType(1, Short))
        ngva.Write(CType(1, Short))
        ngva.Write(CType(2, Short))
        ngva.Write(CType(2, Short))
        ngva.Write(CType(3, Short))
        ngva.Write(CType(3, Short))
        ngva.Write(CType(0, Short))
        ngva.Write(CType(4, Short))
        ngva.Write(CType(5, Short))
        ngva.Write(CType(5, Short))
        ngva.Write(CType(6, Short))
        ngva.Write(CType(6, Short))
        ngva.Write(CType(7, Short))
        ngva.Write(CType(7, Short))
        ngva.Write(CType(4, Short))
        ngva.Write(CType(0, Short))
        ngva.Write(CType(4, Short))
        ngva.Write(CType(1, Short))
        ngva.Write(CType(5, Short))
        ngva.Write(CType(2, Short))
        ngva.Write(CType(6, Short))
        ngva.Write(CType(3, Short))
        ngva.Write(CType(7, Short))
        ngva = Nothing
        ngi.DinSblocca()
        'Imposta gli stream per il dispositivo grafico
        dis.Device.SetStreamSource(0, ngvv.Buffer, 0)
        dis.Device.Indices = ngi.Buffer
    End Sub

    ''' <summary>
    ''' Definizione dei vertici rappresentativi di una sfera in linee con riferimento mondo
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="sc">Punto centrale della sfera in coordinate mondo</param>
    ''' <param name="sr">Raggio della sfera</param>
    ''' <param name="nv">Numero di vertici totali dell'oggetto</param>
    ''' <param name="nl">Numero di linee totali dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub BCImpostaLineeSferaMondo(ByVal dis As DirXDisegnatore, ByVal sc As Microsoft.DirectX.Vector3, ByVal sr As Single, ByRef nv As Integer, ByRef nl As Integer)
        'Numeri
        nv = 72
        nl = 64
        ' There are 8 meridians π/4 apart, each with 9 points from pole to pole π/8 apart, giving
        ' 72 vertices.
        Dim di As Double = Math.PI / 4.0!
        Dim dj As Double = Math.PI / 8.0!
        'Vertici della mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream 'buffer indici
        Dim ngvb As Microsoft.DirectX.GraphicsStream 'buffer vertici
        Dim ngi As IDirXIndexBuffer(Of Short) 'indici
        Dim ngvv As IDirXVertexBuffer(Of Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal)  'buffer vertici
        'Vertici
        ngvv = dis.BCTriPosNor(nv)
        ngvb = ngvv.DinBlocca(nv, True)
        Dim pv As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal = New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
        'Ridefinizione
        'Nord Sud
        For i As Integer = 0 To 7
            Dim th0 As Double = i * di
            For j As Integer = 0 To 9 - 1
                Dim ph0 As Double = j * dj
                Dim vp0 As Microsoft.DirectX.Vector3 = New Microsoft.DirectX.Vector3
                ' Coordinates are built directly in DirectX axes, with Y up, and not through
                ' LHPunto. sc must already be in DirectX world coordinates.
                vp0.X = sc.X + sr * CType(Math.Cos(th0) * Math.Sin(ph0), Single)
                vp0.Z = sc.Z + sr * CType(Math.Sin(th0) * Math.Sin(ph0), Single)
                vp0.Y = sc.Y + sr * CType(Math.Cos(ph0), Single)
                Dim vn0 As Microsoft.DirectX.Vector3 = vp0 - sc
                vn0 = Microsoft.DirectX.Vector3.Normalize(vn0)
                pv.Position = vp0
                pv.Normal = vn0
                ngvb.Write(pv)
            Next
        Next
        ngvb = Nothing
        ngvv.DinSblocca()
        'Indici
        ngi = dis.BCIndPosNor(2 * nl)
        ngva = ngi.DinBlocca(2 * nl, True)
        'Nord Sud
        For i As Short = 0 To 8 - 1
            For j As Short = 0 To 8 - 1
                ' Each meridian's 9 points give 8 segments. The index never steps from one
                ' meridian into the next, giving 64 lines in all. Poles are repeated once per
                ' meridian.
                Dim p0 As Short = 9 * i + j
                Dim p1 As Short = 9 * i + j + 1
                ngva.Write(CType(p0, Short))
                ngva.Write(CType(p1, Short))
            Next
        Next
        ngva = Nothing
        ngi.DinSblocca()
        'Imposta gli stream per il dispositivo grafico
        dis.Device.SetStreamSource(0, ngvv.Buffer, 0)
        dis.Device.Indices = ngi.Buffer
    End Sub

    ''' <summary>
    ''' Definizione della superficie rappresentativa della polilinea di partenza continua 
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="pol">Polilinea costruttiva</param>
    ''' <param name="hz">Altezza della polilinea in direzione z</param>
    ''' <param name="nv">Numero di vertici totali dell'oggetto</param>
    ''' <param name="nl">Numero di linee totali dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub BCImpostaLineeSupXYEstrusaZ(ByVal dis As DirXDisegnatore, ByVal pol As G2dPolilinea, ByVal hz As Double, ByRef nv As Integer, ByRef nl As Integer)
        'Numeri
        nv = 2 * pol.NumVertici
        ' The count covers the lower chain, the upper chain and one upright per vertex. For
        ' example, 4 vertices give 8 vertices and 3 + 3 + 4 = 10 lines.
        nl = 2 * (pol.NumVertici - 1) + pol.NumVertici
        'Vertici della mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream 'buffer indici
        Dim ngvb As Microsoft.DirectX.GraphicsStream 'buffer vertici
        Dim ngi As IDirXIndexBuffer(Of Short) 'indici
        Dim ngvv As IDirXVertexBuffer(Of Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal)  'buffer vertici
        'Vertici
        ngvv = dis.BCTriPosNor(nv)
        ngvb = ngvv.DinBlocca(nv, True)
        For i As Integer = 0 To pol.NumVertici - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol.Vertice(i).x, pol.Vertice(i).y, 0)
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        For i As Integer = 0 To pol.NumVertici - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol.Vertice(i).x, pol.Vertice(i).y, hz)
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        ngvb = Nothing
        ngvv.DinSblocca()
        'Indici
        ngi = dis.BCIndPosNor(2 * nl)
        ngva = ngi.DinBlocca(2 * nl, True)
        'Negativo
        For i As Integer = 0 To pol.NumVertici - 2
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        'Positivo
        For i As Integer = 0 To pol.NumVertici - 2
            Dim p0 As Short = CType(pol.NumVertici + i, Short)
            Dim p1 As Short = CType(pol.NumVertici + i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        'Collegamento
        For i As Integer = 0 To pol.NumVertici - 1
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(pol.NumVertici + i, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        ngva = Nothing
        ngi.DinSblocca()
        'Imposta gli stream per il dispositivo grafico
        dis.Device.SetStreamSource(0, ngvv.Buffer, 0)
        dis.Device.Indices = ngi.Buffer
    End Sub

    ''' <summary>
    ''' Definizione delle linee rappresentative della polilinea di partenza continua 
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="pol0">Polilinea costruttiva</param>
    ''' <param name="pol1">Polilinea costruttiva</param>
    ''' <param name="dz">Differenza di coordinata z</param>
    ''' <param name="nv">Numero di vertici totali dell'oggetto</param>
    ''' <param name="nl">Numero di linee totali dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub BCImpostaLineeSupXYCollegateZ(ByVal dis As DirXDisegnatore, ByVal pol0 As G2dPolilinea, ByVal pol1 As G2dPolilinea, ByVal dz As Double, ByRef nv As Integer, ByRef nl As Integer)
        Dim nnv As Integer = Math.Min(pol0.NumVertici, pol1.NumVertici)
        'Numeri
        nv = 2 * nnv
        ' Only the first nnv vertices of each polyline are used, so both rings have the same
        ' length and the uprights pair them index by index.
        nl = 2 * (nnv - 1) + nnv
        'Vertici della mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream 'buffer indici
        Dim ngvb As Microsoft.DirectX.GraphicsStream 'buffer vertici
        Dim ngi As IDirXIndexBuffer(Of Short) 'indici
        Dim ngvv As IDirXVertexBuffer(Of Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal)  'buffer vertici
        'Vertici
        ngvv = dis.BCTriPosNor(nv)
        ngvb = ngvv.DinBlocca(nv, True)
        For i As Integer = 0 To nnv - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol0.Vertice(i).x, pol0.Vertice(i).y, 0)
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        For i As Integer = 0 To nnv - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol1.Vertice(i).x, pol1.Vertice(i).y, dz)
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        ngvb = Nothing
        ngvv.DinSblocca()
        'Indici
        ngi = dis.BCIndPosNor(2 * nl)
        ngva = ngi.DinBlocca(2 * nl, True)
        'Positivo
        For i As Integer = 0 To nnv - 2
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        'Negativo
        For i As Integer = 0 To nnv - 2
            Dim p0 As Short = CType(nnv + i, Short)
            Dim p1 As Short = CType(nnv + i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        'Collegamento
        For i As Integer = 0 To nnv - 1
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(nnv + i, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        ngva = Nothing
        ngi.DinSblocca()
        'Imposta gli stream per il dispositivo grafico
        dis.Device.SetStreamSource(0, ngvv.Buffer, 0)
        dis.Device.Indices = ngi.Buffer
    End Sub

    ''' <summary>
    ''' Definizione delle linee rappresentative della polilinea tridimensionale su un progetto più estesamente non chiuso
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="pol">Polilinea costruttiva</param>
    ''' <param name="ch">Variabile che riguarda in chiusura della polilinea, solo se estesa a due vertici</param>
    ''' <param name="nv">Numero di vertici totali dell'oggetto</param>
    ''' <param name="nl">Numero di linee totali dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub BCImpostaLineePoli3D(ByVal dis As DirXDisegnatore, ByVal pol As G3dPolilinea, ByVal ch As Boolean, ByRef nv As Integer, ByRef nl As Integer)
        ' A polyline whose first and last vertices are equal is already closed, so no extra
        ' closing segment is added.
        If ch AndAlso (pol.Vertice(0) = pol.Vertice(pol.NumVertici - 1)) Then
            ch = False
        End If
        'Numeri
        If ch Then
            nv = pol.NumVertici + 1
        Else
            nv = pol.NumVertici
        End If
        ' When closing, nl is NumVertici: the NumVertici - 1 segments along the polyline plus the
        ' one back to vertex 0.
        nl = nv - 1
        'Vertici della mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream 'buffer indici
        Dim ngvb As Microsoft.DirectX.GraphicsStream 'buffer vertici
        Dim ngi As IDirXIndexBuffer(Of Short) 'indici
        Dim ngvv As IDirXVertexBuffer(Of Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal)  'buffer vertici
        'Vertici
        ngvv = dis.BCTriPosNor(nv)
        ngvb = ngvv.DinBlocca(nv, True)
        For i As Integer = 0 To pol.NumVertici - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol.Vertice(i))
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        If ch Then
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol.Vertice(0))
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        End If
        ngvb = Nothing
        ngvv.DinSblocca()
        'Indici
        ngi = dis.BCIndPosNor(2 * nl)
        ngva = ngi.DinBlocca(2 * nl, True)
        For i As Integer = 0 To pol.NumVertici - 2
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        If ch Then
            ' The closing segment joins the last polyline vertex to vertex 0.
            Dim p0 As Short = CType(pol.NumVertici - 1, Short)
            Dim p1 As Short = CType(0, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        End If
        ngva = Nothing
        ngi.DinSblocca()
        'Imposta gli stream per il dispositivo grafico
        dis.Device.SetStreamSource(0, ngvv.Buffer, 0)
        dis.Device.Indices = ngi.Buffer
    End Sub

    ''' <summary>
    ''' Definizione delle linee rappresentative della polilinea tridimensionale su un progetto più estesamente non chiuso
    ''' </summary>
    ''' <param name="dis">Disegnatore</param>
    ''' <param name="pol0">Polilinea costruttiva</param>
    ''' <paramref name="pol1">Polilinea costruttiva</paramref>
    ''' <param name="nv">Numero di vertici totali dell'oggetto</param>
    ''' <param name="nl">Numero di linee totali dell'oggetto</param>
    ''' <remarks></remarks>
    Public Sub BCImpostaLineePoli3DCollegate(ByVal dis As DirXDisegnatore, ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, ByRef nv As Integer, ByRef nl As Integer)
        Dim nnv As Integer = System.Math.Min(pol0.NumVertici, pol1.NumVertici)
        'Numeri
        nv = 2 * nnv
        ' For example, nnv = 5 gives 10 vertices and 4 + 4 + 5 = 13 lines.
        nl = 2 * (nnv - 1) + nnv
        'Vertici della mesh
        Dim ngva As Microsoft.DirectX.GraphicsStream 'buffer indici
        Dim ngvb As Microsoft.DirectX.GraphicsStream 'buffer vertici
        Dim ngi As IDirXIndexBuffer(Of Short) 'indici
        Dim ngvv As IDirXVertexBuffer(Of Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal)  'buffer vertici
        'Vertici
        ngvv = dis.BCTriPosNor(nv)
        ngvb = ngvv.DinBlocca(nv, True)
        For i As Integer = 0 To nnv - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol0.Vertice(i))
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        For i As Integer = 0 To nnv - 1
            Dim gp As New Microsoft.DirectX.Direct3D.CustomVertex.PositionNormal
            gp.Position = LHPunto(pol1.Vertice(i))
            gp.Normal = New Microsoft.DirectX.Vector3(0.5773502692F, 0.5773502692F, 0.5773502692F)
            ngvb.Write(gp)
        Next
        ngvb = Nothing
        ngvv.DinSblocca()
        'Indici
        ngi = dis.BCIndPosNor(2 * nl)
        ngva = ngi.DinBlocca(2 * nl, True)
        'Positivo
        For i As Integer = 0 To nnv - 2
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        'Negativo
        For i As Integer = 0 To nnv - 2
            Dim p0 As Short = CType(nnv + i, Short)
            Dim p1 As Short = CType(nnv + i + 1, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        'Collegamento
        For i As Integer = 0 To nnv - 1
            Dim p0 As Short = CType(i, Short)
            Dim p1 As Short = CType(nnv + i, Short)
            ngva.Write(CType(p0, Short))
            ngva.Write(CType(p1, Short))
        Next
        ngva = Nothing
        ngi.DinSblocca()
        'Imposta gli stream per il dispositivo grafico
        dis.Device.SetStreamSource(0, ngvv.Buffer, 0)
        dis.Device.Indices = ngi.Buffer
    End Sub

#End Region

#Region "Elencazione delle capacità grafiche"

    ''' <summary>
    ''' Riempimento degli adattatori disponibili 
    ''' </summary>
    ''' <param name="tw"></param>
    ''' <remarks></remarks>
    Public Sub ElencaAdapters(ByVal tw As System.Windows.Forms.TreeView)
        For Each a As Microsoft.DirectX.Direct3D.AdapterInformation In Microsoft.DirectX.Direct3D.Manager.Adapters
            Dim info As Microsoft.DirectX.Direct3D.AdapterDetails = a.Information
            Dim n As New System.Windows.Forms.TreeNode(info.Description)
            ' Each adapter becomes a root node with its driver details below it. The supported
            ' modes are listed under the current display mode node.
            Dim n1 As New System.Windows.Forms.TreeNode(String.Format("Driver information: {0} - {1}", a.Information.DriverName, a.Information.DriverVersion))
            n.Nodes.Add(n1)
            Dim n2 As New System.Windows.Forms.TreeNode(String.Format("Current Display Mode: {0}x{1}x{2}", _
                a.CurrentDisplayMode.Width, _
                a.CurrentDisplayMode.Height, _
                a.CurrentDisplayMode.Format))
            For Each current As Microsoft.DirectX.Direct3D.DisplayMode In a.SupportedDisplayModes
                Dim n3 As New System.Windows.Forms.TreeNode(String.Format("Supported: {0}x{1}x{2}", _
                    current.Width, current.Height, current.Format))
                n2.Nodes.Add(n3)
            Next
            n.Nodes.Add(n2)
            tw.Nodes.Add(n)
        Next
    End Sub

    ''' <summary>
    ''' Elencazione delle capacità di una scheda grafica 
    ''' </summary>
    ''' <param name="adapter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ElencaCapabilities(ByVal adapter As Integer) As String
        Dim cp As Microsoft.DirectX.Direct3D.Caps
        cp = Microsoft.DirectX.Direct3D.Manager.GetDeviceCaps(adapter, Microsoft.DirectX.Direct3D.DeviceType.Hardware)
        Dim s As String = cp.ToString
        ' The capability text uses bare line feeds. Replacing them with NewLine makes the breaks
        ' show in Windows controls.
        s = s.Replace(vbLf, Environment.NewLine)
        Return String.Format("Capabilities:{0}{0}{1}", Environment.NewLine, s)
    End Function

#End Region

    ''' <summary>
    ''' The values are single bits and can be combined. For example, Nascosto Or Intangibile = 5.
    ''' Byte storage leaves room for eight flags.
    ''' </summary>
    <Serializable()> _
    <Flags()> _
    Public Enum EleStato As Byte
        Nessuno = 0
        Nascosto = 1
        IgnoraLimiti = 2
        Intangibile = 4
    End Enum

    <Serializable()> _
    Public Enum TipoLuce
        ''' <summary>
        ''' Nessuno is 0, the value a new variable starts with.
        ''' </summary>
        Nessuno
        Direzionale
        Puntuale
        Conico
    End Enum

    <Serializable()> _
    Public Enum TipoProiezione
        Nessuno
        Ortogonale
        Prospettica
    End Enum

    <Serializable()> _
    Public Enum VistaStandard
        DaNord
        DaSud
        DaOvest
        DaEst
        DaNordOvest
        DaNordEst
        DaSudOvest
        DaSudEst
        DaNordSopra
        DaSudSopra
        DaOvestSopra
        DaEstSopra
        DaNordOvestSopra
        DaNordEstSopra
        DaSudOvestSopra
        DaSudEstSopra
        DaNordSotto
        DaSudSotto
        DaOvestSotto
        DaEstSotto
        DaNordOvestSotto
        DaNordEstSotto
        DaSudOvestSotto
        DaSudEstSotto
    End Enum

End Module
