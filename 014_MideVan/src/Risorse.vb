' Maps symbolic enum names for cursors, icons, images, 3D models and textures to the names of
' resources embedded in this assembly. It turns those resources into streams, GDI+ objects or
' files on disk. Public methods that take an enum first ask a private Stringa function for the
' resource name, and every lookup goes through GetManifestResourceStream on the executing
' assembly. Images, icons and cursors are built in memory and handed to the caller, who owns and
' disposes them; textures and models are copied byte for byte into a folder through SalvaStream,
' and the path written is returned. The module keeps no state, so its methods can be called in any
' order; each enum member must have a matching Case in its Stringa function and an embedded
' resource under exactly that name.
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms

'''<summary>Sottoprogramma di gestione delle risorse.</summary>
Public Module Risorse

    ''' <summary>Nomi dei cursori del mouse.</summary>
    <Serializable()> Public Enum NomeCursore
        ''' <summary>
        ''' Members take implicit values 0 to 3 in declaration order, so inserting one before the
        ''' end renumbers the members after it. Each member becomes a resource name through
        ''' StringaCursore, which needs a matching Case or else yields String.Empty.
        ''' </summary>
        Croce01
        Lente01
        ManoAperta01
        Ruota3D01
    End Enum

    ''' <summary>Nomi delle icone.</summary>
    <Serializable()> Public Enum NomeIcona
        ''' <summary>
        ''' As with the cursors, values are implicit from 0, and StringaIcona supplies the resource
        ''' name. Members ending in 16 map to files with a _16 suffix; the others map to files
        ''' ending in _01.
        ''' </summary>
        Crocia01
        Nuovo01
        Omnia01
        Spunta01
        ChiudiFile16
        NuovoFile16
        SelezionaRiga16
    End Enum

    ''' <summary>Nomi delle immagini.</summary>
    <Serializable()> Public Enum NomeImmagine
        ''' <summary>
        ''' Values run implicitly from 0 upward, so the six Ambiente01 members are 0 to 5.
        ''' StringaImmagine turns each member into a name ending in .jpg or .gif, and a member added
        ''' here without a Case there resolves to String.Empty.
        ''' </summary>
        Ambiente01Img01Fronte
        Ambiente01Img02Destra
        Ambiente01Img03Retro
        Ambiente01Img04Sinistra
        Ambiente01Img05Sopra
        Ambiente01Img06Sotto
        Argilla01
        ArgillaLimosa01
        ArgillaMarnosa01
        ArgillaMediaPlasticita01
        ArgillaOC01
        ArgillaSabbiosa01
        Argilliti01
        ArgillitiScagliose01
        Asfalto01
        Cls01
        Cls02
        Corda01
        Erba01
        Fango01
        Ghiaia01
        Ghiaia02
        Ghiaia03
        Ghiaia04
        Ghiaia05
        Ghiaia06
        Ghiaia07
        GhiaiaEterometrica01
        GhiaiaEterometrica02
        Legno01
        Legno02
        Legno03
        Limo01
        LimoArgilloso01
        LimoSabbioso01
        LimoSabbioso02
        LimoSabbioso03
        LogoPriverioConScrittaQuadrato
        LogoPriverio01
        LogoMideVan01
        Mattoni01
        Mattoni02
        MuroASecco01
        MuroASecco02
        Pietra01
        Pietra02
        Roccia01
        Roccia02
        Roccia03
        Roccia04
        Roccia05
        Roccia06
        RocciaArenaria01
        RocciaCalcarea01
        RocciaIgnea01
        RocciaIgnea02
        RocciaMarna01
        RocciaMarnaArgillosa01
        RocciaMarnaCalcarea01
        RocciaScistosa01
        RocciaScistosa02
        RocciaTravertino01
        RocciaTufoVulcanico01
        RocciaTufoVulcanico02
        Sabbia01
        Sabbia02
        Sabbia03
        Sabbia04
        SabbiaArgillosa01
        SabbiaConFinePlastico01
        SabbiaEGhiaia01
        SabbiaFine01
        SabbiaFine02
        SabbiaFine03
        SabbiaGrossa01
        SabbiaGrossa02
        SabbiaGrossa03
        SabbiaLimosa01
        SabbiaMedia01
        SabbiaMedia02
        SabbiaMedia03
        Terra01
        Terra02
        Terra03
        Terra04
        Terra05
        TerraFossili01
        TerraOrganica01
        TerraOrganica02
        TerraPiroclastica01
        TerraRiporto01
        TerraRiporto02
        TerraVegetale01
        TerraVegetale02
        Torba01
        Torba02
        Punti5
        Croci
        Trattini
        Frecce
        Zig
        QuadratiNeri
        BB
        calcestruzzo
        gettoCLS
        MatCalcesz
        MatConcls
        mat_ter_varie
        RetinoCartaAssorbente
        RIEM_GEO_FONDAZIONE
    End Enum

    ''' <summary>Nomi dei modelli 3D.</summary>
    <Serializable()> Public Enum NomeModello
        ''' <summary>Nome file senza estensione.</summary>
        Albero01 = 101
        ''' <summary>Nome file senza estensione.</summary>
        Albero02 = 102
        ''' <summary>Nome file senza estensione.</summary>
        Albero03 = 103
        ''' <summary>Nome file senza estensione.</summary>
        Albero04 = 104
        ''' <summary>Nome file senza estensione.</summary>
        Albero05 = 105
        ''' <summary>Nome file senza estensione.</summary>
        Bandiera01 = 201
        ''' <summary>Nome file senza estensione.</summary>
        Casa01 = 301
        ''' <summary>Nome file senza estensione.</summary>
        Dado01 = 401
        ''' <summary>Nome file senza estensione.</summary>
        Escavatore01 = 501
        ''' <summary>Nome file senza estensione.</summary>
        Roccia01 = 601
        ''' <summary>Nome file senza estensione.</summary>
        Roccia02 = 602
        ''' <summary>Nome file senza estensione.</summary>
        Roccia03 = 603
        ''' <summary>Nome file senza estensione.</summary>
        Roccia04 = 604
        ''' <summary>Nome file senza estensione.</summary>
        TRex01 = 701
        ''' <summary>Nome file senza estensione.</summary>
        Triceratopo01 = 711
        ''' <summary>Nome file senza estensione.</summary>
        Pacco01 = 801
        ''' <summary>Nome file senza estensione.</summary>
        Pupazzo01 = 901
        ''' <summary>Nome file senza estensione.</summary>
        Pupazzo02 = 902
        ''' <summary>Nome file senza estensione.</summary>
        Prinera01 = 1001
    End Enum

    ''' <summary>Nomi delle texture.</summary>
    <Serializable()> Public Enum NomeTexture
        ''' <summary>
        ''' Values are implicit from 0. StringaTexture maps each member to a .jpg name with a t_
        ''' prefix, and SalvaTexture also uses that name for the file it writes.
        ''' </summary>
        Acciaio01
        Acciaio02
        Acqua01
        Acqua02
        Argilla01
        Argilla02
        Cls01
        Cls02
        Erba01
        Erba02
        Foglie01
        Foglie02
        Ghiaia01
        Limo01
        Muro01
        Muro02
        Muro03
        Muro04
        Roccia01
        Roccia02
        Roccia03
        Roccia04
        Sabbia01
        Sabbia02
        Sabbia03
        SabbiaGhiaia01
        Terra01
    End Enum

    ''' <summary>Carica in memoria una immagine.</summary>
    Public Function StreamImmagine(ByVal nome As NomeImmagine) As Stream
        ' The enum is only resolved to a resource name here. The string overload does the lookup,
        ' so both overloads return the same kind of stream for the same resource.
        Dim fn As String = StringaImmagine(nome)
        Return StreamImmagine(fn)
    End Function

    ''' <summary>Carica in memoria una immagine.</summary>
    Public Function StreamImmagine(ByVal nome As String) As Stream
        ' Resources are looked up by their full manifest name in the assembly that contains this
        ' module. The names built by StringaImmagine carry no namespace prefix, so a resource is
        ' found only if it is embedded under exactly that name. The open stream is returned to the
        ' caller, who must close it.
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Return assembly.GetManifestResourceStream(nome)
    End Function

    ''' <summary>Carica in memoria una immagine.</summary>
    Public Function CaricaImmagine(ByVal nome As NomeImmagine) As Image
        ' Delegates to the string overload after mapping the enum, so the same GDI+ loading rules
        ' apply to both overloads.
        Dim fn As String = StringaImmagine(nome)
        Return CaricaImmagine(fn)
    End Function

    ''' <summary>Carica in memoria una immagine.</summary>
    Public Function CaricaImmagine(ByVal nome As String) As Image
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The stream is not closed here, because an Image created by Image.FromStream needs its
        ' source stream for as long as the image lives. The True argument asks GDI+ to apply any
        ' colour profile embedded in the file.
        Dim ts As Stream = assembly.GetManifestResourceStream(nome)
        Return Image.FromStream(ts, True)
    End Function

    ''' <summary>Carica in memoria una immagine.</summary>
    Public Function CaricaImmagine(ByVal nome As NomeImmagine, ByVal lar As Integer, ByVal alt As Integer) As Bitmap
        ' Produces a bitmap of exactly lar by alt pixels by stretching the source, so the aspect
        ' ratio is not kept. Use the overload taking dmpix when the proportions must stay.
        Dim g As Graphics
        Dim bm As Bitmap
        Dim img As Image

        ' The full-size source image is needed only until it has been drawn onto the new bitmap.
        img = CaricaImmagine(nome)
        If (img Is Nothing) Then Return Nothing
        ' Both lar and alt must be above zero, otherwise the Bitmap constructor throws
        ' ArgumentException.
        bm = New Bitmap(lar, alt)
        g = Graphics.FromImage(bm)
        g.DrawImage(img, 0, 0, lar, alt)
        ' The Graphics object and the loaded source image are both disposed once the drawing is
        ' done. Only the new bitmap survives, and the caller owns it.
        g.Dispose()
        img.Dispose()

        Return bm

    End Function

    ''' <summary>Carica in memoria una immagine.</summary>
    Public Function CaricaImmagine(ByVal nome As NomeImmagine, ByVal dmpix As Integer) As Bitmap
        ' Scales the image so that its longer side becomes dmpix pixels and the shorter side keeps
        ' the original proportion.
        Dim lar As Integer
        Dim alt As Integer
        Dim g As Graphics
        Dim bm As Bitmap
        Dim img As Image

        img = CaricaImmagine(nome)
        If (img Is Nothing) Then Return Nothing

        lar = img.Width
        alt = img.Height
        Dim scala As Double = 1
        ' Portrait images scale by height, and all others scale by width, including square ones
        ' where alt equals lar. Example: a 400 x 300 image with dmpix 100 takes the Else branch,
        ' so scala = 100 / 400 = 0.25 and the result is 100 x 75. A 300 x 600 image gives scala =
        ' 100 / 600 and a result of 50 x 100.
        If (alt > lar) Then
            ' The VB / operator divides as Double, so the ratio is not truncated even though both
            ' operands are Integer.
            scala = dmpix / alt
        Else
            scala = dmpix / lar
        End If
        ' CInt rounds to the nearest integer, sending halves to the even value, so a side of 12.5
        ' becomes 12. A very elongated image can round its short side to 0, and the Bitmap
        ' constructor below then throws.
        lar = CInt(lar * scala)
        alt = CInt(alt * scala)
        bm = New Bitmap(lar, alt)
        g = Graphics.FromImage(bm)
        g.DrawImage(img, 0, 0, lar, alt)
        g.Dispose()
        img.Dispose()

        Return bm

    End Function

    ''' <summary>Carica in memoria una texture.</summary>
    Public Function StreamTexture(ByVal nome As NomeTexture) As Stream
        ' Maps the enum with StringaTexture and leaves the lookup to the string overload.
        Dim fn As String = StringaTexture(nome)
        Return StreamTexture(fn)
    End Function

    ''' <summary>Carica in memoria una texture.</summary>
    Public Function StreamTexture(ByVal nome As String) As Stream
        ' Uses the same lookup as StreamImmagine: the texture name is the full manifest resource
        ' name in this assembly, and the returned stream belongs to the caller.
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Return assembly.GetManifestResourceStream(nome)
    End Function

    ''' <summary>Salva una texture nella cartella.</summary>
    Public Function SalvaTexture(ByVal nome As NomeTexture, ByVal nc As String) As String
        ' Copies an embedded texture into folder nc under its own resource name and returns the
        ' full path written. For example, Roccia01 is written as nc combined with t_roccia_01.jpg.
        Dim rn As String
        Dim nf As String
        rn = StringaTexture(nome)
        ' An enum value with no Case in StringaTexture yields an empty name. In that case Nothing
        ' is returned before any folder is created or file is written.
        If String.IsNullOrEmpty(rn) Then Return Nothing
        ' CreateDirectory also creates any missing parent folders, so nc may lie several levels
        ' below an existing folder.
        If Not Directory.Exists(nc) Then
            Directory.CreateDirectory(nc)
        End If
        ' The file keeps the resource's name, so repeated calls for the same texture write the
        ' same path. SalvaStream opens it with FileMode.Create, so the earlier copy is replaced.
        nf = Path.Combine(nc, rn)
        ' The Using block disposes the resource stream even if SalvaStream throws partway through
        ' the copy.
        Using ts As Stream = StreamTexture(rn)
            SalvaStream(ts, nf)
            ts.Close()
        End Using
        Return nf
    End Function

    ''' <summary>Carica in memoria un modello.</summary>
    Public Function StreamModello(ByVal nome As String, ByVal ext As String) As Stream
        ' The resource name is the base name followed by the extension passed in. For example,
        ' StreamModello("m3d_casa_01", ".obj") looks up m3d_casa_01.obj, so ext must include the
        ' leading dot.
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Return assembly.GetManifestResourceStream(String.Format("{0}{1}", nome, ext))
    End Function

    ''' <summary>Carica un modello e salva i file nella cartella.</summary>
    Public Function SalvaModello(ByVal nome As NomeModello, ByVal nc As String) As String
        ' Writes every file that makes up a model into nc and returns the path of its .obj file.
        ' It returns Nothing when the enum value has no resource name.
        Dim rn As String
        Dim nf As String
        rn = StringaModello(nome)
        If String.IsNullOrEmpty(rn) Then Return Nothing
        If Not Directory.Exists(nc) Then
            Directory.CreateDirectory(nc)
        End If
        ' nf is reassigned for each file written, and the .obj is written last in every branch, so
        ' the value returned is the .obj path. Every NomeModello member is listed in exactly one
        ' of the three Case groups below.
        nf = Nothing
        Select Case nome
            ' These models consist of a .mtl and an .obj file only, with no separate image file.
            Case NomeModello.Albero01, _
                 NomeModello.Albero02, _
                 NomeModello.Albero03, _
                 NomeModello.Albero04, _
                 NomeModello.Albero05, _
                 NomeModello.Bandiera01, _
                 NomeModello.Casa01, _
                 NomeModello.Escavatore01, _
                 NomeModello.Pacco01, _
                 NomeModello.Pupazzo01, _
                 NomeModello.Pupazzo02, _
                 NomeModello.Prinera01
                ' Each file keeps the model's base name with its own extension, so all parts of
                ' one model sit side by side in nc. An existing copy of any part is overwritten.
                nf = Path.Combine(nc, String.Format("{0}.mtl", rn))
                Using ts As Stream = StreamModello(rn, ".mtl")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
                nf = Path.Combine(nc, String.Format("{0}.obj", rn))
                Using ts As Stream = StreamModello(rn, ".obj")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
            ' Rock models also carry a .jpg image, which is written before the .mtl and .obj under
            ' the same base name.
            Case NomeModello.Roccia01, _
                 NomeModello.Roccia02, _
                 NomeModello.Roccia03, _
                 NomeModello.Roccia04
                nf = Path.Combine(nc, String.Format("{0}.jpg", rn))
                Using ts As Stream = StreamModello(rn, ".jpg")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
                nf = Path.Combine(nc, String.Format("{0}.mtl", rn))
                Using ts As Stream = StreamModello(rn, ".mtl")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
                nf = Path.Combine(nc, String.Format("{0}.obj", rn))
                Using ts As Stream = StreamModello(rn, ".obj")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
            ' These models carry a .png image instead of a .jpg, followed by the same .mtl and
            ' .obj pair.
            Case NomeModello.Dado01, _
                 NomeModello.TRex01, _
                 NomeModello.Triceratopo01
                nf = Path.Combine(nc, String.Format("{0}.png", rn))
                Using ts As Stream = StreamModello(rn, ".png")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
                nf = Path.Combine(nc, String.Format("{0}.mtl", rn))
                Using ts As Stream = StreamModello(rn, ".mtl")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
                nf = Path.Combine(nc, String.Format("{0}.obj", rn))
                Using ts As Stream = StreamModello(rn, ".obj")
                    SalvaStream(ts, nf)
                    ts.Close()
                End Using
        End Select

        Return nf

    End Function

    ''' <summary>Carica in memoria una icona.</summary>
    Public Function CaricaIcona(ByVal nome As NomeIcona) As Icon
        ' Resolves the icon resource name, then loads the icon through the string overload.
        Dim fn As String = StringaIcona(nome)
        Return CaricaIcona(fn)
    End Function

    ''' <summary>Carica in memoria una icona.</summary>
    Public Function CaricaIcona(ByVal nome As String) As Icon
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ts As Stream = assembly.GetManifestResourceStream(nome)
        ' The Icon is built from the resource stream, and the stream is closed straight after. The
        ' returned Icon belongs to the caller, who disposes it.
        Dim i As Icon = New Icon(ts)
        ts.Close()
        Return i
    End Function

    ''' <summary>Carica in memoria un cursore.</summary>
    Public Function CaricaCursore(ByVal nome As NomeCursore) As Cursor
        ' Maps the enum through StringaCursore, whose names all end in .cur, and loads the result
        ' with the string overload.
        Dim fn As String = StringaCursore(nome)
        Return CaricaCursore(fn)
    End Function

    ''' <summary>Carica in memoria un cursore.</summary>
    Public Function CaricaCursore(ByVal nome As String) As Cursor
        Dim assembly As System.Reflection.Assembly
        assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ts As Stream = assembly.GetManifestResourceStream(nome)
        ' Follows the same pattern as CaricaIcona: build the object from the resource stream,
        ' close the stream, and hand the Cursor to the caller to dispose.
        Dim c As Cursor = New Cursor(ts)
        ts.Close()

        Return c

    End Function

    ''' <summary>Recupera dalla risorsa il nome del file.</summary>
    Private Function StringaImmagine(ByVal nome As NomeImmagine) As String
        ' s starts as String.Empty, so a value with no Case below, such as an out-of-range integer
        ' cast to NomeImmagine, gives an empty name rather than Nothing. Each name carries its
        ' .jpg or .gif extension because the manifest lookup needs the full resource name.
        Dim s As String = String.Empty
        Select Case nome
            Case NomeImmagine.Ambiente01Img01Fronte
                s = "p_ambiente01_01_fronte.jpg"
            Case NomeImmagine.Ambiente01Img02Destra
                s = "p_ambiente01_02_destra.jpg"
            Case NomeImmagine.Ambiente01Img03Retro
                s = "p_ambiente01_03_retro.jpg"
            Case NomeImmagine.Ambiente01Img04Sinistra
                s = "p_ambiente01_04_sinistra.jpg"
            Case NomeImmagine.Ambiente01Img05Sopra
                s = "p_ambiente01_05_sopra.jpg"
            Case NomeImmagine.Ambiente01Img06Sotto
                s = "p_ambiente01_06_sotto.jpg"
            Case NomeImmagine.Argilla01
                s = "p_argilla_01.gif"
            Case NomeImmagine.ArgillaLimosa01
                s = "p_argillalimosa_01.gif"
            Case NomeImmagine.ArgillaMarnosa01
                s = "p_argillamarnosa_01.gif"
            Case NomeImmagine.ArgillaMediaPlasticita01
                s = "p_argillamedpl_01.gif"
            Case NomeImmagine.ArgillaOC01
                s = "p_argillaoc_01.gif"
            Case NomeImmagine.ArgillaSabbiosa01
                s = "p_argillasabbiosa_01.gif"
            Case NomeImmagine.Argilliti01
                s = "p_argilliti_01.gif"
            Case NomeImmagine.ArgillitiScagliose01
                s = "p_argillitiscagliose_01.gif"
            Case NomeImmagine.Asfalto01
                s = "p_asfalto_01.gif"
            Case NomeImmagine.Cls01
                s = "p_cls_01.gif"
            Case NomeImmagine.Cls02
                s = "p_cls_02.gif"
            Case NomeImmagine.Corda01
                s = "p_corda_01.gif"
            Case NomeImmagine.Erba01
                s = "p_erba_01.jpg"
            Case NomeImmagine.Fango01
                s = "p_fango_01.gif"
            Case NomeImmagine.Ghiaia01
                s = "p_ghiaia_01.gif"
            Case NomeImmagine.Ghiaia02
                s = "p_ghiaia_02.gif"
            Case NomeImmagine.Ghiaia03
                s = "p_ghiaia_03.gif"
            Case NomeImmagine.Ghiaia04
                s = "p_ghiaia_04.gif"
            Case NomeImmagine.Ghiaia05
                s = "p_ghiaia_05.gif"
            Case NomeImmagine.Ghiaia06
                s = "p_ghiaia_06.gif"
            Case NomeImmagine.Ghiaia07
                s = "p_ghiaia_07.gif"
            Case NomeImmagine.GhiaiaEterometrica01
                s = "p_ghiaiaeterometrica_01.gif"
            Case NomeImmagine.GhiaiaEterometrica02
                s = "p_ghiaiaeterometrica_02.gif"
            Case NomeImmagine.Legno01
                s = "p_legno_01.jpg"
            Case NomeImmagine.Legno02
                s = "p_legno_02.jpg"
            Case NomeImmagine.Legno03
                s = "p_legno_03.jpg"
            Case NomeImmagine.Limo01
                s = "p_limo_01.gif"
            Case NomeImmagine.LimoArgilloso01
                s = "p_limoargilloso_01.gif"
            Case NomeImmagine.LimoSabbioso01
                s = "p_limosabbioso_01.gif"
            Case NomeImmagine.LimoSabbioso02
                s = "p_limosabbioso_02.gif"
            Case NomeImmagine.LimoSabbioso03
                s = "p_limosabbioso_03.gif"
            Case NomeImmagine.LogoPriverioConScrittaQuadrato
                s = "p_logocdmconscrittaquadrato.jpg"
            Case NomeImmagine.LogoPriverio01
                s = "p_logocdm_01.jpg"
            Case NomeImmagine.LogoMideVan01
                s = "p_logoomnia_01.jpg"
            Case NomeImmagine.Mattoni01
                s = "p_mattoni_01.jpg"
            Case NomeImmagine.Mattoni02
                s = "p_mattoni_02.jpg"
            Case NomeImmagine.MuroASecco01
                s = "p_muroasecco_01.gif"
            Case NomeImmagine.MuroASecco02
                s = "p_muroasecco_02.gif"
            Case NomeImmagine.Pietra01
                s = "p_pietra_01.gif"
            Case NomeImmagine.Pietra02
                s = "p_pietra_02.gif"
            Case NomeImmagine.Roccia01
                s = "p_roccia_01.gif"
            Case NomeImmagine.Roccia02
                s = "p_roccia_02.gif"
            Case NomeImmagine.Roccia03
                s = "p_roccia_03.gif"
            Case NomeImmagine.Roccia04
                s = "p_roccia_04.gif"
            Case NomeImmagine.Roccia05
                s = "p_roccia_05.gif"
            Case NomeImmagine.Roccia06
                s = "p_roccia_06.gif"
            Case NomeImmagine.RocciaArenaria01
                s = "p_rocciaarenaria_01.gif"
            Case NomeImmagine.RocciaCalcarea01
                s = "p_rocciacalcarea_01.gif"
            Case NomeImmagine.RocciaIgnea01
                s = "p_rocciaignea_01.gif"
            Case NomeImmagine.RocciaIgnea02
                s = "p_rocciaignea_02.gif"
            Case NomeImmagine.RocciaMarna01
                s = "p_rocciamarna_01.gif"
            Case NomeImmagine.RocciaMarnaArgillosa01
                s = "p_rocciamarnaargillosa_01.gif"
            Case NomeImmagine.RocciaMarnaCalcarea01
                s = "p_rocciamarnacalcarea_01.gif"
            Case NomeImmagine.RocciaScistosa01
                s = "p_rocciascistosa_01.gif"
            Case NomeImmagine.RocciaScistosa02
                s = "p_rocciascistosa_02.gif"
            Case NomeImmagine.RocciaTravertino01
                s = "p_rocciatravertino_01.gif"
            Case NomeImmagine.RocciaTufoVulcanico01
                s = "p_rocciatufovulcanico_01.gif"
            Case NomeImmagine.RocciaTufoVulcanico02
                s = "p_rocciatufovulcanico_02.gif"
            Case NomeImmagine.Sabbia01
                s = "p_sabbia_01.jpg"
            Case NomeImmagine.Sabbia02
                s = "p_sabbia_02.gif"
            Case NomeImmagine.Sabbia03
                s = "p_sabbia_03.gif"
            Case NomeImmagine.Sabbia04
                s = "p_sabbia_04.gif"
            Case NomeImmagine.SabbiaArgillosa01
                s = "p_sabbiaargillosa_01.gif"
            Case NomeImmagine.SabbiaConFinePlastico01
                s = "p_sabbiaconfineplastico_01.gif"
            Case NomeImmagine.SabbiaEGhiaia01
                s = "p_sabbiaeghiaia_01.gif"
            Case NomeImmagine.SabbiaFine01
                s = "p_sabbiafine_01.gif"
            Case NomeImmagine.SabbiaFine02
                s = "p_sabbiafine_02.gif"
            Case NomeImmagine.SabbiaFine03
                s = "p_sabbiafine_03.gif"
            Case NomeImmagine.SabbiaGrossa01
                s = "p_sabbiagrossa_01.gif"
            Case NomeImmagine.SabbiaGrossa02
                s = "p_sabbiagrossa_02.gif"
            Case NomeImmagine.SabbiaGrossa03
                s = "p_sabbiagrossa_03.gif"
            Case NomeImmagine.SabbiaLimosa01
                s = "p_sabbialimosa_01.gif"
            Case NomeImmagine.SabbiaMedia01
                s = "p_sabbiamedia_01.gif"
            Case NomeImmagine.SabbiaMedia02
                s = "p_sabbiamedia_02.gif"
            Case NomeImmagine.SabbiaMedia03
                s = "p_sabbiamedia_03.gif"
            Case NomeImmagine.Terra01
                s = "p_terra_01.gif"
            Case NomeImmagine.Terra02
                s = "p_terra_02.gif"
            Case NomeImmagine.Terra03
                s = "p_terra_03.gif"
            Case NomeImmagine.Terra04
                s = "p_terra_04.gif"
            Case NomeImmagine.Terra05
                s = "p_terra_05.gif"
            Case NomeImmagine.TerraFossili01
                s = "p_terrafossili_01.gif"
            Case NomeImmagine.TerraOrganica01
                s = "p_terraorganica_01.gif"
            Case NomeImmagine.TerraOrganica02
                s = "p_terraorganica_02.gif"
            Case NomeImmagine.TerraPiroclastica01
                s = "p_terrapiroclastica_01.gif"
            Case NomeImmagine.TerraRiporto01
                s = "p_terrariporto_01.gif"
            Case NomeImmagine.TerraRiporto02
                s = "p_terrariporto_02.gif"
            Case NomeImmagine.TerraVegetale01
                s = "p_terravegetale_01.gif"
            Case NomeImmagine.TerraVegetale02
                s = "p_terravegetale_02.gif"
            Case NomeImmagine.Torba01
                s = "p_torba_01.gif"
            Case NomeImmagine.Torba02
                s = "p_torba_02.gif"
            Case NomeImmagine.Punti5
                s = "p_punti5.gif"
            Case NomeImmagine.Croci
                s = "p_croci.gif"
            Case NomeImmagine.Trattini
                s = "p_trattini.gif"
            Case NomeImmagine.Frecce
                s = "p_frecce.gif"
            Case NomeImmagine.Zig
                s = "p_zig.gif"
            Case NomeImmagine.QuadratiNeri
                s = "p_quadratineri.gif"
            Case NomeImmagine.BB
                s = "p_bb.gif"
            Case NomeImmagine.calcestruzzo
                s = "p_calcestruzzo.gif"
            Case NomeImmagine.gettoCLS
                s = "p_gettocls.gif"
            Case NomeImmagine.MatCalcesz
                s = "p_matcalcesz.gif"
            Case NomeImmagine.MatConcls
                s = "p_matconcls.gif"
            Case NomeImmagine.mat_ter_varie
                s = "p_mat_ter_varie.gif"
            Case NomeImmagine.RetinoCartaAssorbente
                s = "p_retinocartaassorbente.gif"
            Case NomeImmagine.RIEM_GEO_FONDAZIONE
                s = "p_riem_geo_fondazione.gif"
        End Select
        Return s

    End Function

    ''' <summary>Recupera dalla risorsa il nome del file.</summary>
    Private Function StringaTexture(ByVal nome As NomeTexture) As String
        ' Every texture name is a .jpg with a t_ prefix. SalvaTexture also uses this name as the
        ' output file name and checks for the empty default to return Nothing.
        Dim s As String = String.Empty
        Select Case nome
            Case NomeTexture.Acciaio01
                s = "t_acciaio_01.jpg"
            Case NomeTexture.Acciaio02
                s = "t_acciaio_02.jpg"
            Case NomeTexture.Acqua01
                s = "t_acqua_01.jpg"
            Case NomeTexture.Acqua02
                s = "t_acqua_02.jpg"
            Case NomeTexture.Argilla01
                s = "t_argilla_01.jpg"
            Case NomeTexture.Argilla02
                s = "t_argilla_02.jpg"
            Case NomeTexture.Cls01
                s = "t_cls_01.jpg"
            Case NomeTexture.Cls02
                s = "t_cls_02.jpg"
            Case NomeTexture.Erba01
                s = "t_erba_01.jpg"
            Case NomeTexture.Erba02
                s = "t_erba_02.jpg"
            Case NomeTexture.Foglie01
                s = "t_foglie_01.jpg"
            Case NomeTexture.Foglie02
                s = "t_foglie_02.jpg"
            Case NomeTexture.Ghiaia01
                s = "t_ghiaia_01.jpg"
            Case NomeTexture.Limo01
                s = "t_limo_01.jpg"
            Case NomeTexture.Muro01
                s = "t_muro_01.jpg"
            Case NomeTexture.Muro02
                s = "t_muro_02.jpg"
            Case NomeTexture.Muro03
                s = "t_muro_03.jpg"
            Case NomeTexture.Muro04
                s = "t_muro_04.jpg"
            Case NomeTexture.Roccia01
                s = "t_roccia_01.jpg"
            Case NomeTexture.Roccia02
                s = "t_roccia_02.jpg"
            Case NomeTexture.Roccia03
                s = "t_roccia_03.jpg"
            Case NomeTexture.Roccia04
                s = "t_roccia_04.jpg"
            Case NomeTexture.Sabbia01
                s = "t_sabbia_01.jpg"
            Case NomeTexture.Sabbia02
                s = "t_sabbia_02.jpg"
            Case NomeTexture.Sabbia03
                s = "t_sabbia_03.jpg"
            Case NomeTexture.SabbiaGhiaia01
                s = "t_sabbia_ghiaia_01.jpg"
            Case NomeTexture.Terra01
                s = "t_terra_01.jpg"
        End Select
        Return s

    End Function

    ''' <summary>Recupera dalla risorsa il nome del file.</summary>
    Private Function StringaModello(ByVal nome As NomeModello) As String
        ' Model names have no extension: StreamModello and SalvaModello append .mtl, .obj, .jpg or
        ' .png to build each resource name and file name.
        Dim s As String = String.Empty
        Select Case nome
            Case NomeModello.Albero01
                s = "m3d_albero_01"
            Case NomeModello.Albero02
                s = "m3d_albero_02"
            Case NomeModello.Albero03
                s = "m3d_albero_03"
            Case NomeModello.Albero04
                s = "m3d_albero_04"
            Case NomeModello.Albero05
                s = "m3d_albero_05"
            Case NomeModello.Bandiera01
                s = "m3d_bandiera_01"
            Case NomeModello.Casa01
                s = "m3d_casa_01"
            Case NomeModello.Dado01
                s = "m3d_dado_01"
            Case NomeModello.Escavatore01
                s = "m3d_escavatore_01"
            Case NomeModello.Roccia01
                s = "m3d_roccia_01"
            Case NomeModello.Roccia02
                s = "m3d_roccia_02"
            Case NomeModello.Roccia03
                s = "m3d_roccia_03"
            Case NomeModello.Roccia04
                s = "m3d_roccia_04"
            Case NomeModello.TRex01
                s = "m3d_trex_01"
            Case NomeModello.Triceratopo01
                s = "m3d_trice_01"
            Case NomeModello.Pacco01
                s = "m3d_pacco_01"
            Case NomeModello.Pupazzo01
                s = "m3d_pupazzo_01"
            Case NomeModello.Pupazzo02
                s = "m3d_pupazzo_02"
            Case NomeModello.Prinera01
                s = "m3d_prinera_01"
        End Select
        Return s

    End Function

    ''' <summary>Recupera dalla risorsa il nome del file.</summary>
    Private Function StringaIcona(ByVal nome As NomeIcona) As String
        ' Icon names use the i_ prefix and the .ico extension. The empty default is returned for
        ' values that match no Case.
        Dim s As String = String.Empty
        Select Case nome
            Case NomeIcona.Crocia01
                s = "i_crocia_01.ico"
            Case NomeIcona.Nuovo01
                s = "i_nuovo_01.ico"
            Case NomeIcona.Omnia01
                s = "i_omnia_01.ico"
            Case NomeIcona.Spunta01
                s = "i_spunta_01.ico"
            Case NomeIcona.ChiudiFile16
                s = "i_chiudifile_16.ico"
            Case NomeIcona.NuovoFile16
                s = "i_nuovofile_16.ico"
            Case NomeIcona.SelezionaRiga16
                s = "i_selezionariga_16.ico"
        End Select
        Return s

    End Function

    ''' <summary>Recupera dalla risorsa il nome del file.</summary>
    Private Function StringaCursore(ByVal nome As NomeCursore) As String
        ' Cursor names use the c_ prefix and the .cur extension, with String.Empty returned for
        ' values that match no Case.
        Dim s As String = String.Empty
        Select Case nome
            Case NomeCursore.Croce01
                s = "c_croce_01.cur"
            Case NomeCursore.Lente01
                s = "c_lente_01.cur"
            Case NomeCursore.ManoAperta01
                s = "c_manoaperta_01.cur"
            Case NomeCursore.Ruota3D01
                s = "c_ruota3d_01.cur"
        End Select
        Return s

    End Function

    ''' <summary>Salva uno stream in un file.</summary>
    Private Sub SalvaStream(ByVal ts As Stream, ByVal nf As String)
        ' Copies ts into a new file at nf in chunks of 2048 bytes. ts must be readable and not
        ' Nothing, and FileMode.Create truncates any existing file at nf.
        Dim buffer(2047) As Byte
        Using fs As New FileStream(nf, FileMode.Create, FileAccess.Write)
            ' Read may return fewer bytes than requested, so each pass writes only bytesRead
            ' bytes, and a return of 0 marks the end of the stream and ends the loop. Example: a
            ' 5000-byte resource is written as 2048, 2048 and 904 bytes.
            Dim bytesRead As Integer = ts.Read(buffer, 0, buffer.Length)
            Do While bytesRead <> 0
                fs.Write(buffer, 0, bytesRead)
                bytesRead = ts.Read(buffer, 0, buffer.Length)
            Loop
            fs.Close()
        End Using
    End Sub

    ''' <summary>Decomprime una risorsa compressa in un file.</summary>
    Private Sub DecomprimiRisorsaDeflate(ByVal nr As String, ByVal nf As String)
        ' Decompresses the embedded resource nr into a new file at nf. The resource must hold raw
        ' Deflate data, without a GZip or zlib header.
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' FileShare.None keeps other handles from opening nf until the write finishes, and
        ' FileMode.Create replaces any existing file.
        Using fs As New FileStream(nf, FileMode.Create, FileAccess.Write, FileShare.None, 4096)
            Using ts As Stream = assembly.GetManifestResourceStream(nr)
                ' Disposal runs from the inside out: first the DeflateStream, then the resource
                ' stream, then the file, so the output file is closed last.
                Using ds As New System.IO.Compression.DeflateStream(ts, System.IO.Compression.CompressionMode.Decompress)
                    Dim buffer(4095) As Byte
                    Do
                        ' Reading from ds yields decompressed bytes, so the output file can be
                        ' larger than the resource. As in SalvaStream, a return of 0 means the
                        ' compressed data is exhausted.
                        Dim bytesRead As Integer = ds.Read(buffer, 0, buffer.Length)
                        If bytesRead = 0 Then Exit Do
                        fs.Write(buffer, 0, bytesRead)
                    Loop
                    ' Flush writes any bytes still buffered in the FileStream to disk before the
                    ' Using blocks close the streams.
                    fs.Flush()
                End Using
            End Using
        End Using
    End Sub

End Module
