Imports System.Drawing
Imports Microsoft.DirectX
Imports Xunit
Imports MideVan

''' <summary>
''' The 3-D view (009 CtrMiniDirX, DirX*) on the Managed DirectX stand-in, whose geometry (meshes,
''' matrices, ray hits) computes for real. The viewer's licence provider grants a licence at run
''' time, so the control is driven as the programs drive it.
''' </summary>
Public Class CoreDirXTests

    Private Shared Sub Vicino(atteso As Vector3, v As Vector3, Optional prec As Integer = 4)
        Assert.Equal(CDbl(atteso.X), CDbl(v.X), prec)
        Assert.Equal(CDbl(atteso.Y), CDbl(v.Y), prec)
        Assert.Equal(CDbl(atteso.Z), CDbl(v.Z), prec)
    End Sub

    <Fact>
    Public Sub ViewerShowsAndPicksAScene()
        ' As CalveDex's beam view: the scene is filled with drawing suspended, then fitted.
        Dim dx As New CtrMiniDirX With {.Size = New Size(300, 200)}
        Using frm As New Form With {.ClientSize = New Size(300, 200)}
            frm.Controls.Add(dx)
            frm.Show()
            dx.DXSospendiDisegno = True
            Dim sce As DirXScena = dx.DXScena
            sce.Elementi.Svuota()
            sce.Elementi.AggiungiParallelepipedo(New G3dPunto(0, 0, 0), 4, 1, 1, Color.Gray, False, True, Color.Black, DirX.EleStato.Nessuno, "trave")
            sce.Elementi.AggiungiSfera(New G3dPunto(3, 0, 0), 0.4, Color.Red, False, Color.Black, DirX.EleStato.Nessuno, "sfera")
            sce.Elementi.AggiungiTroncoCono(New G3dPunto(-1.5, 0, -1), 0.3, New G3dPunto(-1.5, 0, -0.5), 0.05, Color.Blue)
            sce.Elementi.AggiungiPolilinea({New G3dPunto(-2, 0, 0.6), New G3dPunto(0, 0, 0.55), New G3dPunto(2, 0, 0.6)}, Color.Black, DirX.EleStato.Nessuno, "cavo")
            sce.Elementi.AggiungiTesto(New G3dPunto(0, 0, 1), New G3dPunto(1, 0, 1), 0, New G3d.Allineamento, "T1", "Arial", 0.3F, FontStyle.Regular, 0.05F, Color.Black)
            sce.Luci.Svuota()
            sce.Luci.AggiungiDirezionale(New G3dVettore(0, 1, 0), Color.White)
            sce.Luci.AggiungiPuntuale(New G3dPunto(0, 0, 5), Color.Yellow, 0.1F, 20)
            Using bmp As New Bitmap(8, 8)
                sce.Risorse.Texture.AggiungiBitmap(bmp)
            End Using
            sce.Elementi.AggiungiQuadrilateroTexture(New G3dPunto(-3, 5, -1), New G3dPunto(3, 5, -1), New G3dPunto(3, 5, 1), New G3dPunto(-3, 5, 1), 0)
            dx.DXSospendiDisegno = False
            dx.DXVistaOttimizza(DirX.VistaStandard.DaSud)
            frm.Refresh()
            Application.DoEvents()

            ' Seen from the south the beam fills the middle and the ball its right end; the textured
            ' backdrop and the support carry no name.
            Assert.Equal("trave", dx.DXCercaElementoPixel(150, 100))
            Assert.Equal(String.Empty, dx.DXCercaElementoPixel(3, 3))
            Dim destra As Integer = Enumerable.Range(150, 150).Last(Function(x) dx.DXCercaElementoPixel(x, 100) <> String.Empty)
            Assert.Equal("sfera", dx.DXCercaElementoPixel(destra, 100))
            ' From the north the backdrop is the nearest thing under every pixel.
            dx.DXVistaOttimizza(DirX.VistaStandard.DaNord)
            Assert.Equal(String.Empty, dx.DXCercaElementoPixel(150, 100))
            Assert.Equal(String.Empty, dx.DXCercaElementoPixel(300 - destra, 100))
            dx.DXVistaOttimizza(DirX.VistaStandard.DaSud)
            ' A hidden element is not picked.
            sce.Elementi.Svuota()
            sce.Elementi.AggiungiParallelepipedo(New G3dPunto(0, 0, 0), 4, 1, 1, Color.Gray, False, True, Color.Black, DirX.EleStato.Intangibile, "trave")
            Assert.Equal(String.Empty, dx.DXCercaElementoPixel(150, 100))
            ' The picture is cleared to the view's background colour.
            dx.BackColor = Color.LightBlue
            Using img As Bitmap = dx.DXCreaBitmap(60, 40)
                Assert.Equal(New Size(60, 40), img.Size)
                Assert.Equal(Color.LightBlue.ToArgb(), img.GetPixel(30, 20).ToArgb())
            End Using

            ' A support of CalveDex's beam view, a cone as wide as it is tall, fits the view whole.
            sce.Elementi.Svuota()
            sce.Elementi.AggiungiTroncoCono(New G3dPunto(0, 0, -1), 1, New G3dPunto(0, 0, 0), 0.1, Color.Gray, False, Color.Black, DirX.EleStato.Nessuno, "vincolo")
            dx.DXVistaOttimizza(DirX.VistaStandard.DaSud)
            Assert.Equal("vincolo", dx.DXCercaElementoPixel(150, 100))
            For y As Integer = 0 To 199
                Assert.Equal(String.Empty, dx.DXCercaElementoPixel(1, y))
                Assert.Equal(String.Empty, dx.DXCercaElementoPixel(298, y))
            Next
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CameraFitsTurnsAndCastsThePixelRay()
        ' Fitted on a sphere of radius 2 round (1, 2, 3), seen from the south.
        Dim cam As New DirXCamera
        Dim area As New Rectangle(0, 0, 300, 200)
        Dim c As New Vector3(1, 2, 3)
        cam.DXVistaStandard(DirX.VistaStandard.DaSud)
        cam.DXTraslaOttimizza(area, c, 2.0F)
        Dim d As Single = CSng(2.0 / Math.Sin(Math.PI / 8))
        Vicino(New Vector3(1, 2, 3 - d), cam.DXPosizione)
        ' A narrow area needs more distance; turning round the centre keeps it.
        cam.DXTraslaOttimizza(New Rectangle(0, 0, 100, 200), c, 2.0F)
        Dim lontano As Single = (cam.DXPosizione - c).Length()
        Assert.True(lontano > d)
        cam.DXRuotaDestra(c, CSng(Math.PI / 2))
        Assert.Equal(CDbl(lontano), CDbl((cam.DXPosizione - c).Length()), 3)
        Assert.Equal(2.0, CDbl(cam.DXPosizione.Y), 4)
        cam.DXRuotaAlto(c, CSng(Math.PI / 6))
        Assert.Equal(CDbl(lontano), CDbl((cam.DXPosizione - c).Length()), 3)
        cam.DXImpostaZLontano(c, 2.0F)
        Assert.Equal(CDbl(lontano + 4.0F), CDbl(cam.DXZLontano), 3)

        ' The picking ray of the control: the centre pixel looks along the sight, from the eye.
        Dim occhio As New Vector3(0, 0, -10)
        Dim mv As Matrix = Matrix.LookAtLH(occhio, New Vector3(0, 0, 0), New Vector3(0, 1, 0))
        Dim mp As Matrix = Matrix.PerspectiveFovLH(CSng(Math.PI / 4), 1.5F, 0.1F, 100.0F)
        Dim o, v As Vector3
        DirX.CalcolaRaggio(mp, area, 150, 100, o, v)
        DirX.TrasformaRaggio(o, v, Matrix.Invert(mv))
        Vicino(occhio, o)
        Vicino(New Vector3(0, 0, 1), v)
        Assert.True(DirX.IntersecaRaggioSfera(o, v, New Vector3(0, 0, 0), 1.0F))
        ' A pixel at the right edge sees 1.5 tan(22.5 deg) to the right per unit of depth.
        DirX.CalcolaRaggio(mp, area, 300, 100, o, v)
        DirX.TrasformaRaggio(o, v, Matrix.Invert(mv))
        Assert.Equal(1.5 * Math.Tan(Math.PI / 8), CDbl(v.X / v.Z), 3)
        Assert.False(DirX.IntersecaRaggioSfera(o, v, New Vector3(0, 0, 0), 1.0F))
        Assert.True(DirX.IntersecaRaggioSfera(o, v, New Vector3(6.2F, 0, 0), 1.0F))
        ' The orthogonal projection casts parallel rays from the pixel's place.
        Dim mo As Matrix = Matrix.OrthoLH(30, 20, 0.1F, 100)
        DirX.CalcolaRaggio(mo, area, 300, 100, o, v)
        Vicino(New Vector3(15, 0, 0), o)
        Vicino(New Vector3(0, 0, 1), v)
    End Sub

    <Fact>
    Public Sub DefaultSpotLightReachesAsFarAsTheDefaultPointLight()
        Dim pun As New DirXLucePuntuale, con As New DirXLuceConica
        Assert.Equal(pun.Raggio, con.Raggio)
        Assert.Equal(pun.AttenuazioneCost, con.AttenuazioneCost)
        Assert.Equal(pun.AttenuazioneLin, con.AttenuazioneLin)
        Assert.Equal(pun.AttenuazioneQuad, con.AttenuazioneQuad)
        ' Direct3D takes cone angles with 0 <= inner <= outer <= pi.
        Assert.InRange(con.AngoloInterno, 0.0, con.AngoloEsterno)
        Assert.InRange(con.AngoloEsterno, con.AngoloInterno, Math.PI)
    End Sub

    ''' <summary>An element of the program's own that draws a coloured grid and notes whether it blends.</summary>
    Private NotInheritable Class ElementoGriglia
        Inherits DirXElemento
        Public ReadOnly Griglia As New DirXGrigliaQuadColore(New G3dPunto(-1, -1, 0), New G3dPunto(1, -1, 0), New G3dPunto(1, 1, 0), New G3dPunto(-1, 1, 0), 1, 1, Color.Gray)
        Public Fonde As Boolean
        Protected Overrides ReadOnly Property EleHaLimiti As Boolean
            Get
                Return False
            End Get
        End Property
        Protected Overrides Sub EleTrasforma(tr As G3dTrasf)
        End Sub
        Protected Overrides Sub EleDisegna(dis As DirXDisegnatore, ris As DirXRisorse, opzd As DirX.OpzDisegno)
            Griglia.Disegna(dis, opzd)
            Fonde = dis.Device.RenderState.AlphaBlendEnable
        End Sub
        Protected Overrides Function EleIntersecaRaggio(dis As DirXDisegnatore, opzd As DirX.OpzDisegno, pr As Vector3, vr As Vector3, ByRef pi As Vector3) As Boolean
            Return False
        End Function
        Public Overrides Sub SferaCircoscritta(dis As DirXDisegnatore, opzd As DirX.OpzDisegno, ByRef c As Vector3, ByRef r As Single)
            r = 1
        End Sub
        Public Overrides Function Clone() As DirXElemento
            Return Me
        End Function
    End Class

    <Fact>
    Public Sub ColourGridBlendsOnlyWhileACornerIsSeeThrough()
        Dim dx As New CtrMiniDirX With {.Size = New Size(100, 100)}
        Using frm As New Form With {.ClientSize = New Size(100, 100)}
            frm.Controls.Add(dx)
            frm.Show()
            Dim ele As New ElementoGriglia
            dx.DXScena.Elementi.Aggiungi(ele)
            ' A corner given half transparent after the grid is made blends, and opaque again it does not.
            ele.Griglia.C2 = Color.FromArgb(128, Color.Blue)
            dx.DXCreaBitmap(20, 20).Dispose()
            Assert.True(ele.Fonde)
            ele.Griglia.C2 = Color.Gray
            dx.DXCreaBitmap(20, 20).Dispose()
            Assert.False(ele.Fonde)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GridEqualsItsCloneAndNotAGridWithOtherDivisions()
        Dim g As New DirXGrigliaQuadColore(New G3dPunto(0, 0, 0), New G3dPunto(1, 0, 0), New G3dPunto(1, 1, 0), New G3dPunto(0, 1, 0), 2, 3, Color.Gray)
        Assert.True(g.Equals(g.Clone()))
        g.N2 = 4
        Assert.False(g.Equals(New DirXGrigliaQuadColore(g.P0, g.P1, g.P2, g.P3, 2, 3, Color.Gray)))
    End Sub

End Class
