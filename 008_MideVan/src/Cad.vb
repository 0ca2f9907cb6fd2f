' Collects the drawing-side services of the Cad module: option holders for drawing, view and DXF
' export; clipboard and image conversion of a CadDisegno; and the geometry, rendering, DXF and
' bounding-box routines for each element kind (segments, polylines, dimensions, connected
' dimensions, vectors, graduated scales, text boxes, gradients, triangle meshes). Geometry passes
' through three spaces: element points in real units go through tr_rf to sheet units and then
' through tr_fd to device units. The CalcEle geometry routines take real-unit points, the Disegna
' routines apply both transforms just before calling the WGdiDisegnatore, and the Limiti routines
' stop after tr_rf. Style lengths are converted by LunghezzaRealeDaStile or
' LunghezzaFoglioDaStile, depending on whether the style is sized on the sheet or in real units.
' The Disegna routines build their pens, brushes and fonts through CreaPenDati, CreaBrushDati and
' CreaFontDati, whose colors follow the element state kept in OpzDisegno.
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Module Cad

    ''' <summary>
    ''' Bundles what one draw call needs besides geometry: the background color, the state flags of
    ''' the element being drawn, and the view options. CreaColor, CreaPenDati and CreaBrushDati read
    ''' all three to choose the colors, widths and fill styles.
    ''' </summary>
    Public Class OpzDisegno
        ''' <summary>
        ''' Background color that CreaColor compares against stroke and fill colors; when cs is
        ''' True, a color equal to it is replaced by its complement so the element stays visible.
        ''' </summary>
        Private m_col_sf As Color
        ''' <summary>
        ''' State of the element to be drawn, read as a bit mask; it starts as Nessuno, which lets
        ''' the element keep its own colors.
        ''' </summary>
        Private m_est As EleStato
        Private m_ov As OpzVista
        ''' <summary>
        ''' Each read builds a new instance, so a caller that changes the returned options does not
        ''' affect the defaults seen by any other caller.
        ''' </summary>
        Friend Shared ReadOnly Property Predefinito As OpzDisegno
            Get
                Return New OpzDisegno()
            End Get
        End Property
        ''' <summary>
        ''' Chains to the overload with default view options, which in turn picks a white
        ''' background.
        ''' </summary>
        Friend Sub New()
            Me.New(New OpzVista())
        End Sub
        Friend Sub New(ByVal opv As OpzVista)
            ' White background by default; the options object passed in is kept as is, not copied.
            Me.New(Color.White, opv)
            m_ov = opv
        End Sub
        ''' <summary>
        ''' Full constructor: the state always starts as Nessuno, whatever the other arguments are.
        ''' </summary>
        Friend Sub New(ByVal colsf As Color, ByVal opv As OpzVista)
            m_col_sf = colsf
            m_est = EleStato.Nessuno
            m_ov = opv
        End Sub
        Friend Property ColoreSfondo As Color
            Get
                Return m_col_sf
            End Get
            Set(ByVal value As Color)
                m_col_sf = value
            End Set
        End Property
        ''' <summary>
        ''' CreaColor, CreaPenDati and CreaBrushDati test the flags in the order NonValido,
        ''' NodiBloccati, Selezionato, so the first flag present decides the override color.
        ''' </summary>
        Friend Property StatoElemento As EleStato
            Get
                Return m_est
            End Get
            Set(ByVal value As EleStato)
                m_est = value
            End Set
        End Property
        Friend Property OpzioniVista As OpzVista
            Get
                Return m_ov
            End Get
            Set(ByVal value As OpzVista)
                m_ov = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Rendering switches and line-width limits that CreaColor and CreaPenDati consult on every
    ''' element. Clone returns a member-by-member copy whose fields can be changed without altering
    ''' the values stored in the original.
    ''' </summary>
    Public Class OpzVista
        Implements ICloneable
        ''' <summary>
        ''' Comment names follow the Italian property names below; the constructor sets all four
        ''' switches to False.
        ''' </summary>
        Private m_ign_sna As Boolean                        'Ignora stato Nodi Attivi
        Private m_ign_sse As Boolean                        'Ignora stato Selezionato
        Private m_ldg As Boolean                            'Livelli di Grigio
        Private m_ign_spe As Boolean                        'Ignora Spessori
        ''' <summary>
        ''' Width used for every stroke when IgnoraSpessori is set, and for strokes whose own width
        ''' is below Single.Epsilon; starts at 0.2.
        ''' </summary>
        Private m_spe_pred As Single                        'Spessore Predefinito
        ''' <summary>
        ''' Lower clamp for widths computed by CreaPenDati after both unit conversions; starts at
        ''' 0.1.
        ''' </summary>
        Private m_spe_min As Single                         'Spessore Minimo
        ''' <summary>
        ''' Upper clamp for computed widths; starts at 10.
        ''' </summary>
        Private m_spe_max As Single                         'Spessore Massimo
        Private m_ret_usa As Boolean                        'Usa Retino di Cornice
        Private m_ret_fog As G2dRett                        'Retino di Cornice
        Public Shared ReadOnly Property Predefinito As OpzVista
            Get
                Return New OpzVista()
            End Get
        End Property
        Public Sub New()
            'Init
            m_ign_sna = False
            m_ign_sse = False
            m_ldg = False
            m_ign_spe = False
            m_spe_pred = 0.2F
            m_spe_min = 0.1F
            m_spe_max = 10.0F
            m_ret_usa = False
            m_ret_fog = G2dRett.Illimitato
        End Sub
        ''' <summary>
        ''' When True, the Selezionato flag is ignored by CreaColor, CreaPenDati and CreaBrushDati,
        ''' so selected elements are drawn with their own colors and solid strokes.
        ''' </summary>
        Public Property IgnoraStatoSelezionato As Boolean
            Get
                Return m_ign_sse
            End Get
            Set(ByVal value As Boolean)
                m_ign_sse = value
            End Set
        End Property
        Public Property IgnoraStatoNodiAttivi As Boolean
            Get
                Return m_ign_sna
            End Get
            Set(ByVal value As Boolean)
                m_ign_sna = value
            End Set
        End Property
        ''' <summary>
        ''' When True, CreaColor turns every non-override color into a gray of the same HSL
        ''' brightness, keeping its alpha.
        ''' </summary>
        Public Property LivelliDiGrigio As Boolean
            Get
                Return m_ldg
            End Get
            Set(ByVal value As Boolean)
                m_ldg = value
            End Set
        End Property
        ''' <summary>
        ''' When True, CreaPenDati gives every pen SpessorePredefinito and leaves the dash
        ''' normaliser at 1, regardless of the style width.
        ''' </summary>
        Public Property IgnoraSpessori As Boolean
            Get
                Return m_ign_spe
            End Get
            Set(ByVal value As Boolean)
                m_ign_spe = value
            End Set
        End Property
        ''' <summary>
        ''' Used directly as the pen width, with no clamp to SpessoreMinimo or SpessoreMassimo.
        ''' </summary>
        Public Property SpessorePredefinito As Single
            Get
                Return m_spe_pred
            End Get
            Set(ByVal value As Single)
                m_spe_pred = value
            End Set
        End Property
        ''' <summary>
        ''' CreaPenDati raises narrower computed widths to this value and rescales the dash pattern
        ''' by the same ratio.
        ''' </summary>
        Public Property SpessoreMinimo As Single
            Get
                Return m_spe_min
            End Get
            Set(ByVal value As Single)
                m_spe_min = value
            End Set
        End Property
        ''' <summary>
        ''' CreaPenDati lowers wider computed widths to this value and rescales the dash pattern by
        ''' the same ratio.
        ''' </summary>
        Public Property SpessoreMassimo As Single
            Get
                Return m_spe_max
            End Get
            Set(ByVal value As Single)
                m_spe_max = value
            End Set
        End Property
        Public Property UsaCornice As Boolean
            Get
                Return m_ret_usa
            End Get
            Set(ByVal value As Boolean)
                m_ret_usa = value
            End Set
        End Property
        Public Property CorniceFoglio As G2dRett
            Get
                Return m_ret_fog
            End Get
            Set(ByVal value As G2dRett)
                m_ret_fog = value
            End Set
        End Property
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        ''' <summary>
        ''' MemberwiseClone copies every field one by one; this typed form saves callers a cast,
        ''' while the ICloneable form returns the same copy as Object.
        ''' </summary>
        Public Function Clone() As OpzVista
            Return DirectCast(Me.MemberwiseClone(), OpzVista)
        End Function
    End Class

    ''' <summary>
    ''' Options passed by EsportaDxf to CadDisegno.EleEsporta.
    ''' </summary>
    Public Class OpzEsportaDxf
        ''' <summary>
        ''' Holds the negation of EsportaRetini, so the field's default False means hatches are
        ''' exported.
        ''' </summary>
        Private m_ne_ret As Boolean                         'Non Esportare Retini
        Public Shared ReadOnly Property Predefinito As OpzEsportaDxf
            Get
                Return New OpzEsportaDxf()
            End Get
        End Property
        Public Sub New()
            'Init
            m_ne_ret = False
        End Sub
        ''' <summary>
        ''' Inverts on both get and set: setting False stores True in the field and reading gives
        ''' False back.
        ''' </summary>
        Public Property EsportaRetini As Boolean
            Get
                Return Not m_ne_ret
            End Get
            Set(ByVal value As Boolean)
                m_ne_ret = Not value
            End Set
        End Property
    End Class

    Partial Friend Class MetaFileCadEnumerator
        ''' <summary>
        ''' Metafile whose records are enumerated and played back onto m_g.
        ''' </summary>
        Private m_mf As Drawing.Imaging.Metafile
        Private m_g As Drawing.Graphics
        ''' <summary>
        ''' Drawing given by the caller of ImmagineIncolla; kept with the metafile and the target
        ''' Graphics.
        ''' </summary>
        Private m_cad As CadDisegno
        ''' <summary>
        ''' Stores the three collaborators; nothing is read or played until Incolla is called.
        ''' </summary>
        Friend Sub New(ByVal mf As Drawing.Imaging.Metafile, ByVal g As Drawing.Graphics, ByVal cad As CadDisegno)
            m_mf = mf
            m_g = g
            m_cad = cad
        End Sub
        ''' <summary>
        ''' Plays the metafile with its top-left corner at the origin of the target Graphics.
        ''' </summary>
        Friend Sub Incolla()
            Me.Incolla(New Drawing.Point(0, 0))
        End Sub
        ''' <summary>
        ''' Graphics.EnumerateMetafile calls ListRecords once for each record, in file order, with p
        ''' as the destination of the metafile's upper-left corner.
        ''' </summary>
        Friend Sub Incolla(ByVal p As Drawing.Point)
            m_g.EnumerateMetafile(m_mf, p, New Drawing.Graphics.EnumerateMetafileProc(AddressOf ListRecords))
        End Sub
        ''' <summary>
        ''' Riproduce ciascun record del metafile sulla Graphics di destinazione.
        ''' </summary>
        Private Function ListRecords(ByVal recordType As Drawing.Imaging.EmfPlusRecordType, ByVal flags As Integer, ByVal dataSize As Integer,
                                     ByVal data As IntPtr, ByVal callbackData As Drawing.Imaging.PlayRecordCallback) As Boolean
            ' Metafile.PlayRecord takes a managed byte array, so the record data behind the
            ' unmanaged pointer is copied first; a record with no data or a null pointer is played
            ' with Nothing.
            Dim dati() As Byte = Nothing
            If data <> IntPtr.Zero AndAlso dataSize > 0 Then
                ' Array sized exactly dataSize bytes, indexes 0 to dataSize - 1, so Marshal.Copy
                ' fills it completely.
                dati = New Byte(dataSize - 1) {}
                Runtime.InteropServices.Marshal.Copy(data, dati, 0, dataSize)
            End If
            ' PlayRecord is meant to be called from the enumeration callback and plays the record
            ' on the Graphics that is enumerating.
            m_mf.PlayRecord(recordType, flags, dataSize, dati)
            ' Returning True asks EnumerateMetafile to go on with the next record; returning False
            ' would stop the enumeration.
            Return True
        End Function
    End Class

#Region "Enums"

    ''' <summary>
    ''' Values are powers of two so several options combine with Or into one Byte; Nessuno clears
    ''' them all.
    ''' </summary>
    <Serializable>
    <Flags>
    Public Enum BlcOpzioni As Byte
        Nessuno = 0
        DisattivaPuntiControllo = 1
        DisattivaPuntoTraslazione = 2
        DisattivaPuntoRotazione = 4
        Visualizza = 8
    End Enum

    ''' <summary>
    ''' Powers of two combinable in one Byte. The drawing routines test NonValido first, then
    ''' NodiBloccati, then Selezionato, so Selezionato Or NonValido is drawn as NonValido;
    ''' NodiAttivi does not change colors in these routines.
    ''' </summary>
    <Flags>
    <Serializable>
    Public Enum EleStato As Byte

        ''' <summary>
        ''' Zero value, so a freshly created element state means no special rendering.
        ''' </summary>
        Nessuno = 0 'Default
        Selezionato = 1
        NodiAttivi = 2
        NodiBloccati = 4

        NonValido = 8

    End Enum

    ''' <summary>
    ''' Dimensioni con Unità di Misura Reali
    ''' </summary>
    Public Enum DimensioniReali
        Personalizzato
        Millimetri
        Centimetri
        Metri
    End Enum

    <Serializable>
    Public Enum MCSelezione

        Unione
        Intersezione
        Esclusione
        ''' <summary>
        ''' Nuova selezione: la selezione attuale è annullata, poi si seleziona come in Unione.
        ''' </summary>
        Nuova

    End Enum

    ''' <summary>
    ''' Modalità di Adattamento di un Testo in una Casella
    ''' </summary>
    <Serializable>
    <Flags>
    Public Enum MCAdattamento

        ''' <summary>
        ''' No Adattamento
        ''' </summary>
        Nessuno = 0
        ''' <summary>
        ''' Riduci se troppo Ampio
        ''' </summary>
        Restringi = 1
        ''' <summary>
        ''' Allarga se troppo Stretto
        ''' </summary>
        Allarga = 2
        ''' <summary>
        ''' Restringi o Allarga
        ''' </summary>
        Adatta = 1 Or 2

    End Enum

    ''' <summary>
    ''' Stile delle Dimensioni di Riferimento dello Stile
    ''' </summary>
    Public Enum DimensioniStile

        ''' <summary>
        ''' Unità di Lunghezza Fogio
        ''' </summary>
        DimensioniFoglio

        ''' <summary>
        ''' Unità di Lunghezza Reale
        ''' </summary>
        DimensioniReali

    End Enum

    ''' <summary>
    ''' Rapporto di Scala del Disegno
    ''' </summary>
    <Serializable>
    Public Enum RapportoScala
        ''' <summary>
        ''' Values are the keys of CalcolaFattoreScala: UnoA... values give factors below 1, ...AUno
        ''' values factors above 1, and Personalizzato or any value not listed there falls back to
        ''' 1.
        ''' </summary>
        Personalizzato = 0
        UnoAUno = 1
        UnoADue = 2
        UnoACinque = 3
        UnoADieci = 4
        UnoAQuindici = 5
        UnoAVenti = 6
        UnoAVenticinque = 7
        UnoATrenta = 8
        UnoAQuaranta = 9
        UnoACinquanta = 10
        UnoACento = 11
        UnoADuecento = 12
        UnoADuecentocinquanta = 13
        UnoACinquecento = 14
        UnoAMille = 15
        UnoADuemila = 16
        UnoACinquemila = 17
        UnoADiecimila = 18
        UnoAVentimila = 19
        DueAUno = 20
        CinqueAUno = 21
        DieciAUno = 22
        QuindiciAUno = 23
        VentiAUno = 24
        VenticinqueAUno = 25
        TrentaAUno = 26
        QuarantaAUno = 27
        CinquantaAUno = 28
        CentoAUno = 29
        DuecentoAUno = 30
        DuecentocinquantaAUno = 31
        CinquecentoAUno = 32
        MilleAUno = 33
        DuemilaAUno = 34
        CinquemilaAUno = 35
        DiecimilaAUno = 36
        VentimilaAUno = 37
    End Enum

    ''' <summary>
    ''' Tipo di Quota: Allineata, Orizzontale, Verticale
    ''' </summary>
    <Serializable>
    Public Enum TipoQuota

        ''' <summary>
        ''' In CalcEleQuotaCalcolaPunti it decides whether the dimension line is parallel to the
        ''' measured points, horizontal or vertical; in CalcEleQuotaStringa it decides which
        ''' distance is measured.
        ''' </summary>
        Allineata
        Orizzontale
        Verticale

    End Enum

    ''' <summary>
    ''' Modalità di Disposizione del Testo in Vettore
    ''' </summary>
    <Serializable>
    Public Enum TipoDisposizioneTesto

        ''' <summary>
        ''' Orizzontale, Allineato a Sinistra, Piano Campagna Supino
        ''' </summary>
        Lettura

        ''' <summary>
        ''' Allineato col Vettore, Piano Campagna Fuori
        ''' </summary>
        Allineato

    End Enum

    ''' <summary>
    ''' Tipi Predefiniti di Testata e Coda di Freccia
    ''' </summary>
    <Serializable>
    Public Enum TipoPuntaFreccia

        ''' <summary>
        ''' Every style is drawn from the same four-point quadrilateral built by CalcEleQuadroPunta;
        ''' Nessuno gives that quadrilateral side zero and the arrow routines have no case for it,
        ''' so nothing is drawn.
        ''' </summary>
        Nessuno
        PallinoVuoto
        PallinoPieno
        ObliquoA
        ObliquoB
        FrecciaVuota
        FrecciaPiena
        ''' <summary>
        ''' Quadratino pieno: il quadrilatero della punta riempito
        ''' </summary>
        Quadrata

    End Enum

    ''' <summary>
    ''' Algoritmo per il Calcolo delle Distanze tra le Tacche di una Scala Graduata
    ''' </summary>
    <Serializable>
    Public Enum TipoScalaGraduata

        ''' <summary>
        ''' a Proporzione Grafica
        ''' </summary>
        AutomaticaReale

        ''' <summary>
        ''' a Costante di Valore
        ''' </summary>
        DaValoriUtente

    End Enum

    ''' <summary>
    ''' Tipi Predefiniti di Tacche
    ''' </summary>
    <Serializable>
    Public Enum TipoTacca

        ''' <summary>
        ''' DisegnaTacca draws these from the points of CalcEleTaccaCalcola: four points for the two
        ''' dots, two for the three vertical kinds, a single point for Nessuno, which draws nothing.
        ''' </summary>
        Nessuno
        PallinoVuoto
        PallinoPieno
        Verticale
        VerticaleSotto
        VerticaleSopra

    End Enum


#End Region

#Region "Classes"

    ''' <summary>
    ''' Informazioni su Elemento
    ''' </summary>
    <Serializable>
    Public Class InfoElemento

        ''' <summary>
        ''' Type name of the element; with the next two fields it describes the element as a whole,
        ''' while m_sp, m_op and m_pif describe one point on it. All setters are Friend, so code
        ''' outside the assembly can only read.
        ''' </summary>
        Private m_sn As String
        Private m_si As String
        Private m_oc As Object
        Private m_sp As String
        Private m_op As Object
        Private m_pif As G2dPunto

        ''' <summary>
        ''' Empty strings and Nothing for everything, with the point part at G2dPunto.Zero.
        ''' </summary>
        Friend Sub New()
            Me.New(String.Empty, String.Empty, Nothing)
        End Sub
        Friend Sub New(ByVal sn As String, ByVal si As String, ByVal oc As Object)
            ' The short form leaves the point description empty and the point at G2dPunto.Zero.
            Me.New(sn, si, oc, String.Empty, Nothing, G2dPunto.Zero)
        End Sub
        Friend Sub New(ByVal sn As String, ByVal si As String, ByVal oc As Object, ByVal sp As String, ByVal op As Object, ByVal pif As G2dPunto)
            m_sn = sn
            m_si = si
            m_oc = oc
            m_sp = sp
            m_op = op
            m_pif = pif
        End Sub
        ''' <summary>Nome Tipo Elemento</summary>
        Public Property NomeTipoElemento As String
            Get
                Return m_sn
            End Get
            Friend Set(ByVal value As String)
                m_sn = value
            End Set
        End Property
        ''' <summary>Informazione Dato</summary>
        Public Property InfoDato As Object
            Get
                Return m_oc
            End Get
            Friend Set(ByVal value As Object)
                m_oc = value
            End Set
        End Property
        ''' <summary>Informazione Stringa</summary>
        Public Property InfoStringa As String
            Get
                Return m_si
            End Get
            Friend Set(ByVal value As String)
                m_si = value
            End Set
        End Property
        ''' <summary>Informazione Dato Punto</summary>
        Public Property InfoDatoPunto As Object
            Get
                Return m_op
            End Get
            Friend Set(ByVal value As Object)
                m_op = value
            End Set
        End Property
        ''' <summary>Informazione Stringa Punto</summary>
        Public Property InfoStringaPunto As String
            Get
                Return m_sp
            End Get
            Friend Set(ByVal value As String)
                m_sp = value
            End Set
        End Property
        ''' <summary>Informazione Punto</summary>
        Public Property InfoPunto As G2dPunto
            Get
                Return m_pif
            End Get
            Friend Set(ByVal value As G2dPunto)
                m_pif = value
            End Set
        End Property
    End Class

#End Region

#Region "Appunti e Immagini"

    ''' <summary>
    ''' Puts the whole drawing on the clipboard under a format keyed by dis.GetType(); the readers
    ''' below look it up with GetType(CadDisegno). Passing True to SetDataObject keeps the data on
    ''' the clipboard after the application exits.
    ''' </summary>
    Public Sub AppuntiCopiaTutto(ByVal dis As CadDisegno)
        Dim dob As New DataObject()
        dob.SetData(dis.GetType(), dis)
        Clipboard.SetDataObject(dob, True)
    End Sub

    ''' <summary>
    ''' Besides the drawing itself, adds a bitmap whose longer side is fitted to 1000 pixels and an
    ''' enhanced metafile, so other programs can paste a picture. Each image step has its own Try,
    ''' so a failing image leaves the other formats in place and the drawing is copied anyway.
    ''' </summary>
    Public Sub AppuntiCopiaTutto(ByVal dis As CadDisegno, ByVal wnd As Control)
        Dim bmp As Drawing.Bitmap
        Dim dob As New DataObject()
        dob.SetData(dis.GetType(), dis)
        Dim mf As Drawing.Imaging.Metafile
        ' The window's Graphics supplies resolution and a reference device for measuring and for
        ' the metafile; the images themselves are drawn on their own Graphics.
        Dim g As Drawing.Graphics = wnd.CreateGraphics()
        Try
            bmp = ImmagineBitmap(dis, g, 1000)
            dob.SetData(bmp.GetType(), bmp)
        Catch ex As Exception
        End Try
        g.Dispose()
        ' A new Graphics for the metafile step, so it starts from a context untouched by the
        ' bitmap step.
        g = wnd.CreateGraphics()
        Try
            mf = ImmagineMetafile(dis, g)
            dob.SetData(mf.GetType(), mf)
        Catch ex As Exception
        End Try
        g.Dispose()
        Clipboard.SetDataObject(dob, True)
    End Sub

    ''' <summary>
    ''' When no element carries the state s the clipboard is left as it was; otherwise only the
    ''' elements with that state are copied, through Copia.
    ''' </summary>
    Public Sub AppuntiCopiaSelezione(ByVal dis As CadDisegno, ByVal s As EleStato)
        If dis.EleNumero(s) <= 0 Then Exit Sub
        Dim dob As New DataObject()
        dob.SetData(dis.GetType(), dis.Copia(s))
        Clipboard.SetDataObject(dob, True)
    End Sub

    ''' <summary>
    ''' Images are rendered from the copied subset cds, so the pasted pictures show only the
    ''' elements with state s.
    ''' </summary>
    Public Sub AppuntiCopiaSelezione(ByVal dis As CadDisegno, ByVal wnd As Control, ByVal s As EleStato)
        If dis.EleNumero(s) <= 0 Then Exit Sub
        Dim bmp As Drawing.Bitmap
        Dim cds As CadDisegno
        Dim dob As New DataObject()
        cds = dis.Copia(s)
        dob.SetData(cds.GetType(), cds)
        Dim mf As Drawing.Imaging.Metafile
        Dim g As Drawing.Graphics = wnd.CreateGraphics()
        Try
            bmp = ImmagineBitmap(cds, g, 1000)
            dob.SetData(bmp.GetType(), bmp)
        Catch ex As Exception
        End Try
        g.Dispose()
        g = wnd.CreateGraphics()
        Try
            mf = ImmagineMetafile(cds, g)
            dob.SetData(mf.GetType(), mf)
        Catch ex As Exception
        End Try
        g.Dispose()
        Clipboard.SetDataObject(dob, True)
    End Sub

    ''' <summary>
    ''' True only when the drawing format is on the clipboard; pictures and other formats are
    ''' ignored.
    ''' </summary>
    Public Function AppuntiRecuperabili() As Boolean
        Dim ido As IDataObject = Clipboard.GetDataObject()
        If ido.GetDataPresent(GetType(CadDisegno)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when the drawing format is absent; the caller receives the object read back
    ''' from the clipboard.
    ''' </summary>
    Public Function AppuntiRecupera() As CadDisegno
        Dim ido As IDataObject = Clipboard.GetDataObject()
        If ido.GetDataPresent(GetType(CadDisegno)) Then
            Dim obj As Object = ido.GetData(GetType(CadDisegno))
            Return CType(obj, CadDisegno)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Same test as AppuntiRecuperabili; the window overload below also accepts metafiles.
    ''' </summary>
    Public Function AppuntiIncollabili() As Boolean
        Dim ido As IDataObject = Clipboard.GetDataObject()
        If ido.GetDataPresent(GetType(CadDisegno)) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Merges a clipboard drawing into dis through Incolla. False, with dis untouched, when the
    ''' format is missing or the stored object is Nothing.
    ''' </summary>
    Public Function AppuntiIncolla(ByVal dis As CadDisegno) As Boolean
        Dim cds As CadDisegno
        Dim ido As IDataObject = Clipboard.GetDataObject()
        If ido.GetDataPresent(GetType(CadDisegno)) Then
            Dim obj As Object = ido.GetData(GetType(CadDisegno))
            cds = CType(obj, CadDisegno)
            If cds IsNot Nothing Then
                dis.Incolla(cds)
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Accepts the drawing format plus the two metafile formats read by the window overload of
    ''' AppuntiIncolla.
    ''' </summary>
    Public Function AppuntiIncollabili(ByVal wnd As Control) As Boolean
        Dim ido As IDataObject = Clipboard.GetDataObject()
        If ido.GetDataPresent(GetType(CadDisegno)) Then Return True
        If ido.GetDataPresent(DataFormats.MetafilePict, False) Then Return True
        If ido.GetDataPresent(DataFormats.EnhancedMetafile, True) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Tries the native drawing format first, then MetafilePict, then EnhancedMetafile, and uses
    ''' only the first one present. A metafile is read from the MemoryStream the clipboard returns,
    ''' drawn on the window at its origin and played record by record through ImmagineIncolla; any
    ''' exception on the metafile path gives False.
    ''' </summary>
    Public Function AppuntiIncolla(ByVal dis As CadDisegno, ByVal wnd As Control) As Boolean
        Dim cds As CadDisegno
        Dim esito As Boolean
        Dim ido As IDataObject = Clipboard.GetDataObject()
        Dim mf As Drawing.Imaging.Metafile
        Dim ms As IO.MemoryStream
        Dim obj As Object
        If ido.GetDataPresent(GetType(CadDisegno)) Then
            obj = ido.GetData(GetType(CadDisegno))
            cds = CType(obj, CadDisegno)
            ' A drawing format holding Nothing ends with False without looking at the metafile
            ' formats.
            If cds IsNot Nothing Then
                dis.Incolla(cds)
                Return True
            End If
            Return False
        End If
        If ido.GetDataPresent(DataFormats.MetafilePict, False) Then
            obj = ido.GetData(DataFormats.MetafilePict, False)
            Try
                ' CType throws when the clipboard returns something other than a MemoryStream; the
                ' Catch below turns that into False.
                ms = CType(obj, IO.MemoryStream)
                mf = New Drawing.Imaging.Metafile(ms)
                Dim g As Drawing.Graphics = wnd.CreateGraphics()
                g.DrawImage(mf, 0, 0)
                ImmagineIncolla(dis, mf, g)
                g.Dispose()
                mf.Dispose()
                esito = True
            Catch ex As Exception
                esito = False
            End Try
        ElseIf ido.GetDataPresent(DataFormats.EnhancedMetafile, False) Then
            obj = ido.GetData(DataFormats.EnhancedMetafile, False)
            Try
                ' Same path as the MetafilePict branch, applied to the enhanced metafile data.
                ms = CType(obj, IO.MemoryStream)
                mf = New Drawing.Imaging.Metafile(ms)
                Dim g As Drawing.Graphics = wnd.CreateGraphics()
                g.DrawImage(mf, 0, 0)
                ImmagineIncolla(dis, mf, g)
                g.Dispose()
                mf.Dispose()
                esito = True
            Catch ex As Exception
                esito = False
            End Try
        Else
            Return False
        End If
        Return esito
    End Function

    ''' <summary>
    ''' Fixed pixel size; ImmagineCopia fits the whole drawing into it and clears it to the
    ''' background color first.
    ''' </summary>
    Public Function ImmagineBitmap(ByVal dis As CadDisegno, ByVal dxpix As Integer, ByVal dypix As Integer) As Drawing.Bitmap
        Dim bmp As New Drawing.Bitmap(dxpix, dypix)
        ImmagineCopia(dis, bmp, True)
        Return bmp
    End Function

    ''' <summary>
    ''' The 1 x 1 bitmap exists only to supply a Graphics to the overload that sizes the result;
    ''' both are disposed once the result exists.
    ''' </summary>
    Public Function ImmagineBitmap(ByVal dis As CadDisegno, ByVal npixmax As Integer) As Drawing.Bitmap
        Dim bmp As New Drawing.Bitmap(1, 1)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
        Dim ris As Drawing.Bitmap = ImmagineBitmap(dis, g, npixmax)
        g.Dispose()
        bmp.Dispose()
        Return ris
    End Function

    ''' <summary>
    ''' Same scaffolding as the previous overload, for the region between p0r and p1r.
    ''' </summary>
    Public Function ImmagineBitmap(ByVal dis As CadDisegno, ByVal p0r As G2dPunto, ByVal p1r As G2dPunto, ByVal npixmax As Integer) As Drawing.Bitmap
        Dim bmp As New Drawing.Bitmap(1, 1)
        Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
        Dim ris As Drawing.Bitmap = ImmagineBitmap(dis, p0r, p1r, g, npixmax)
        g.Dispose()
        bmp.Dispose()
        Return ris
    End Function

    ''' <summary>
    ''' Sizes the bitmap from the drawing limits: the limits are treated as millimetres and turned
    ''' into pixels with DPI / 25.4, then Scala receives npixmax divided by the longer side.
    ''' Example: 200 x 100 mm at 96 DPI give 755.9 x 377.95 px; the ratio is 1000 / 755.9 = 1.323,
    ''' and with both sides scaled by it Math.Ceiling gives 1000 x 500.
    ''' </summary>
    Public Function ImmagineBitmap(ByVal cd As CadDisegno, ByVal g As Drawing.Graphics, ByVal npixmax As Integer) As Drawing.Bitmap
        Dim wgd As New WGdiDisegnatore(g, WGdi.UnitaMisura.FigureMmTestoMm, npixmax, npixmax)
        Dim lim As G2dRett = cd.Limiti(wgd)
        lim.Base = lim.Base * (g.DpiX / 25.4)
        lim.Altezza = lim.Altezza * (g.DpiY / 25.4)
        ' The Double.Epsilon tests skip the division for a zero side; a drawing with a zero side
        ' then ends in the 100 x 100 fallback below.
        If lim.Base > lim.Altezza Then
            If lim.Base > Double.Epsilon Then lim.Scala(npixmax / lim.Base)
        ElseIf lim.Altezza > Double.Epsilon Then
            lim.Scala(npixmax / lim.Altezza)
        End If
        Dim bmp As Drawing.Bitmap
        Dim dx As Integer = Convert.ToInt32(Math.Ceiling(lim.Base))
        Dim dy As Integer = Convert.ToInt32(Math.Ceiling(lim.Altezza))
        ' Either side at or below zero switches to 100 x 100 pixels, so the Bitmap constructor
        ' always gets a positive size.
        If dx <= 0 Or dy <= 0 Then
            dx = 100
            dy = 100
        End If
        ' The Bitmap(width, height, Graphics) constructor takes its resolution from g, which
        ' ImmagineCopia then uses to convert pixels into millimetres.
        bmp = New Drawing.Bitmap(dx, dy, g)
        ImmagineCopia(cd, bmp, True)
        Return bmp
    End Function

    ''' <summary>
    ''' Same sizing as the full-drawing overload, but the region p0r-p1r is used without DPI
    ''' conversion; only the ratio npixmax / longer side sets the size, so a region 40 x 10 with
    ''' npixmax 1000 gives 1000 x 250 pixels.
    ''' </summary>
    Public Function ImmagineBitmap(ByVal cd As CadDisegno, ByVal p0r As G2dPunto, ByVal p1r As G2dPunto, ByVal g As Drawing.Graphics, ByVal npixmax As Integer) As Drawing.Bitmap
        Dim lim As New G2dRett(p0r, p1r)
        If lim.Base > lim.Altezza Then
            If lim.Base > Double.Epsilon Then lim.Scala(npixmax / lim.Base)
        ElseIf lim.Altezza > Double.Epsilon Then
            lim.Scala(npixmax / lim.Altezza)
        End If
        Dim bmp As Drawing.Bitmap
        Dim dx As Integer = Convert.ToInt32(Math.Ceiling(lim.Base))
        Dim dy As Integer = Convert.ToInt32(Math.Ceiling(lim.Altezza))
        If dx <= 0 Or dy <= 0 Then
            dx = 100
            dy = 100
        End If
        bmp = New Drawing.Bitmap(dx, dy, g)
        ImmagineCopia(cd, p0r, p1r, bmp, True)
        Return bmp
    End Function

    ''' <summary>
    ''' Creates an enhanced metafile recorded against g's device, with both EMF+ and plain EMF
    ''' records (EmfPlusDual). The HDC is released before ImmagineCopia opens a Graphics on the
    ''' metafile, since GDI+ calls on g fail while its HDC is held.
    ''' </summary>
    Public Function ImmagineMetafile(ByVal dis As CadDisegno, ByVal g As Drawing.Graphics) As Drawing.Imaging.Metafile
        Dim hdc As IntPtr = g.GetHdc()
        Dim mf As New Drawing.Imaging.Metafile(hdc, Drawing.Imaging.EmfType.EmfPlusDual)
        g.ReleaseHdc(hdc)
        ImmagineCopia(dis, mf, True)
        Return mf
    End Function

    ''' <summary>
    ''' Fits the whole drawing into img: the image is measured in millimetres from its resolution, a
    ''' CadVista is optimised into that sheet rectangle and then drawn. csf clears the image to the
    ''' drawing's background color first.
    ''' </summary>
    Public Sub ImmagineCopia(ByVal cd As CadDisegno, ByVal img As Drawing.Image, ByVal csf As Boolean)
        Dim wgd As WGdiDisegnatore
        Dim bmm, amm As Single                                      'Base e Altezza in mm
        Dim g As Drawing.Graphics
        Dim pmin, pmax As G2dPunto
        Dim rx, ry As Single                                        'Risoluzioni
        Dim sz As Drawing.Size = img.Size

        ' Works on one pixel less per axis, e.g. 1001 x 501 px become 1000 x 500; a side of 1 is
        ' kept, and a side of 0 ends the call without drawing.
        If sz.Width > 1 Then sz.Width = sz.Width - 1
        If sz.Height > 1 Then sz.Height = sz.Height - 1
        If sz.Width <= 0 OrElse sz.Height <= 0 Then Exit Sub

        rx = WGdi.Risoluzione(img).Width
        ry = WGdi.Risoluzione(img).Height
        ' Pixels to millimetres: 1000 px at 96 DPI give 1000 * 25.4 / 96 = 264.58 mm.
        bmm = sz.Width * 25.4F / rx
        amm = sz.Height * 25.4F / ry
        pmin = New G2dPunto(0.0, 0.0)
        pmax = New G2dPunto(bmm, amm)
        Dim vis As New CadVista(cd)
        g = Drawing.Graphics.FromImage(img)
        ' The drawer gets the reduced pixel size together with the Graphics of the image, so its
        ' pixel area matches the rectangle pmin-pmax.
        wgd = New WGdiDisegnatore(g, WGdi.UnitaMisura.FigureMmTestoMm, sz.Width, sz.Height)
        If csf Then g.Clear(cd.ColoreSfondo)
        ' Ottimizza must run before Disegna: it fits the drawing into the sheet rectangle
        ' pmin-pmax that Disegna then renders.
        vis.Ottimizza(wgd, pmin, pmax)
        vis.Disegna(wgd)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws only the real-unit region p0r-p1r: the view converts its corners to sheet points and
    ''' Rettangolo maps them onto the image rectangle, instead of fitting the whole drawing.
    ''' </summary>
    Public Sub ImmagineCopia(ByVal cd As CadDisegno, ByVal p0r As G2dPunto, ByVal p1r As G2dPunto, ByVal img As Drawing.Image, ByVal csf As Boolean)
        Dim wgd As WGdiDisegnatore
        Dim bmm, amm As Single                                      'Base e Altezza in mm
        Dim g As Drawing.Graphics
        Dim pf0, pmin, pf1, pmax As G2dPunto
        Dim rx, ry As Single                                        'Risoluzioni
        Dim sz As Drawing.Size = img.Size

        If sz.Width > 1 Then sz.Width = sz.Width - 1
        If sz.Height > 1 Then sz.Height = sz.Height - 1
        If sz.Width <= 0 OrElse sz.Height <= 0 Then Exit Sub

        rx = WGdi.Risoluzione(img).Width
        ry = WGdi.Risoluzione(img).Height
        bmm = sz.Width * 25.4F / rx
        amm = sz.Height * 25.4F / ry
        pmin = New G2dPunto(0.0, 0.0)
        pmax = New G2dPunto(bmm, amm)
        Dim vis As New CadVista(cd)
        g = Drawing.Graphics.FromImage(img)
        wgd = New WGdiDisegnatore(g, WGdi.UnitaMisura.FigureMmTestoMm, sz.Width, sz.Height)
        If csf Then g.Clear(cd.ColoreSfondo)
        ' Corners go from real to sheet coordinates through the view before Rettangolo receives
        ' them.
        pf0 = vis.PuntoFoglioDaReale(p0r)
        pf1 = vis.PuntoFoglioDaReale(p1r)
        vis.Rettangolo(pf0, pf1, pmin, pmax)
        vis.Disegna(wgd)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Plays the metafile records onto g through MetaFileCadEnumerator, with the metafile's corner
    ''' at the origin.
    ''' </summary>
    Public Sub ImmagineIncolla(ByVal dis As CadDisegno, ByVal mf As Drawing.Imaging.Metafile, ByVal g As Drawing.Graphics)
        Dim mce As New MetaFileCadEnumerator(mf, g, dis)
        mce.Incolla()
    End Sub

    ''' <summary>
    ''' Writes the drawing as DXF text to fn, replacing any existing file, with Encoding.Default. On
    ''' any failure the writer is closed and the exception rethrown, so whatever was written up to
    ''' that point stays in the file.
    ''' </summary>
    Public Sub EsportaDxf(ByVal fn As String, ByVal dis As CadDisegno, ByVal opz As OpzEsportaDxf)
        Dim sw As IO.StreamWriter = Nothing
        Try
            sw = New IO.StreamWriter(fn, False, System.Text.Encoding.Default)
            ' DXFScrittoreCad writes through sw; closing sw afterwards flushes everything
            ' EleEsporta produced.
            Dim dxs As New DXFScrittoreCad(sw, False)
            dis.EleEsporta(dxs, opz)
            sw.Close()
        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns UMis.FattoreConversioneLunghezza(umfigure, umfoglio) times the factor of the ratio.
    ''' Example: UnoACento gives fs = 0.01, so with a conversion factor of 1000 the result is 10.
    ''' Personalizzato and any unlisted value use 1.0, leaving only the unit conversion.
    ''' </summary>
    Public Function CalcolaFattoreScala(ByVal umfigure As UMis.UnitaLunghezza, ByVal umfoglio As UMis.UnitaLunghezza, ByVal s As RapportoScala) As Double
        Dim fs As Double                                            'Fattore di Scala
        Dim fc As Double = UMis.FattoreConversioneLunghezza(umfigure, umfoglio)
        fs = 0.0
        Select Case s
            Case RapportoScala.UnoAUno : fs = 1.0
            Case RapportoScala.UnoADue : fs = 0.5
            Case RapportoScala.UnoACinque : fs = 0.2
            Case RapportoScala.UnoADieci : fs = 0.1
            ' Ratios without a short decimal form are written as fractions, e.g. 1 / 15 = 0.0667
            ' and 1 / 30 = 0.0333.
            Case RapportoScala.UnoAQuindici : fs = 1.0 / 15.0
            Case RapportoScala.UnoAVenti : fs = 0.05
            Case RapportoScala.UnoAVenticinque : fs = 0.04
            Case RapportoScala.UnoATrenta : fs = 1.0 / 30.0
            Case RapportoScala.UnoAQuaranta : fs = 0.025
            Case RapportoScala.UnoACinquanta : fs = 0.02
            Case RapportoScala.UnoACento : fs = 0.01
            Case RapportoScala.UnoADuecento : fs = 0.005
            Case RapportoScala.UnoADuecentocinquanta : fs = 0.004
            Case RapportoScala.UnoACinquecento : fs = 0.002
            Case RapportoScala.UnoAMille : fs = 0.001
            Case RapportoScala.UnoADuemila : fs = 0.0005
            Case RapportoScala.UnoACinquemila : fs = 0.0002
            Case RapportoScala.UnoADiecimila : fs = 0.0001
            Case RapportoScala.UnoAVentimila : fs = 0.00005
            Case RapportoScala.DueAUno : fs = 2.0
            Case RapportoScala.CinqueAUno : fs = 5.0
            Case RapportoScala.DieciAUno : fs = 10.0
            Case RapportoScala.QuindiciAUno : fs = 15.0
            Case RapportoScala.VentiAUno : fs = 20.0
            Case RapportoScala.VenticinqueAUno : fs = 25.0
            Case RapportoScala.TrentaAUno : fs = 30.0
            Case RapportoScala.QuarantaAUno : fs = 40.0
            Case RapportoScala.CinquantaAUno : fs = 50.0
            Case RapportoScala.CentoAUno : fs = 100.0
            Case RapportoScala.DuecentoAUno : fs = 200.0
            Case RapportoScala.DuecentocinquantaAUno : fs = 250.0
            Case RapportoScala.CinquecentoAUno : fs = 500.0
            Case RapportoScala.MilleAUno : fs = 1000.0
            Case RapportoScala.DuemilaAUno : fs = 2000.0
            Case RapportoScala.CinquemilaAUno : fs = 5000.0
            Case RapportoScala.DiecimilaAUno : fs = 10000.0
            Case RapportoScala.VentimilaAUno : fs = 20000.0
            Case Else : fs = 1.0
        End Select
        Return fc * fs
    End Function

#End Region

#Region "Calcolo Elementi: geometria comune"

    ''' <summary>
    ''' Punti della quota: dcopt sono i punti quotati p0, p1; depe le loro proiezioni sulla linea di
    ''' quota, che passa per pt ed e' parallela a p0-p1 (Allineata), orizzontale o verticale.
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaPunti(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As TipoQuota,
                                        ByVal dcopt() As G2dPunto, ByVal depe() As G2dPunto)
        dcopt(0) = p0
        dcopt(1) = p1
        Select Case taq
            ' Horizontal: each projection keeps its point's x and takes pt's y. With p0 = (0,0),
            ' p1 = (40,10) and pt = (0,30), the dimension line runs from (0,30) to (40,30).
            Case TipoQuota.Orizzontale
                depe(0) = New G2dPunto(p0.x, pt.y)
                depe(1) = New G2dPunto(p1.x, pt.y)
            ' Vertical mirrors the horizontal case: x comes from pt, y from each measured point.
            Case TipoQuota.Verticale
                depe(0) = New G2dPunto(pt.x, p0.y)
                depe(1) = New G2dPunto(pt.x, p1.y)
            Case Else
                Dim v As New G2dVettore(p0, p1)
                ' Coincident measured points give no direction to project on, so both ends of the
                ' dimension line collapse onto pt.
                If v.Nullo Then
                    depe(0) = pt
                    depe(1) = pt
                Else
                    G2d.ProiettaPuntoSuRetta(pt, v, p0, depe(0))
                    G2d.ProiettaPuntoSuRetta(pt, v, p1, depe(1))
                End If
        End Select
    End Sub

    'Linea di estensione dal punto quotato pq al punto pe sulla linea di quota: inizia a distanza
    'lte da pq ed e' lunga al piu' ltm. Restituisce il punto iniziale pin e vero se ha lunghezza.
    Private Function CalcEleEstensione(ByVal lte As Double, ByVal ltm As Double, ByVal pq As G2dPunto, ByVal pe As G2dPunto, ByRef pin As G2dPunto) As Boolean
        Dim v As New G2dVettore(pq, pe)
        Dim l As Double = v.Modulo
        ' Example: pq = (0,0), pe = (0,10), lte = 2, ltm = 5: l = 10 and le = min(8, 5) = 5, so
        ' the line starts 5 units before pe, at (0,5). With ltm = 20, le = 8 and it starts at
        ' (0,2), lte away from pq.
        Dim le As Double = Math.Min(l - lte, ltm)
        ' A gap at least as long as the distance leaves no line: pin is set to pe and False tells
        ' the caller to skip this extension.
        If le <= 0 Then
            pin = pe
            Return False
        End If
        ' Normalised so the step along v is exactly le units.
        v.Versore()
        pin = New G2dPunto(pe, v, -le)
        Return True
    End Function

    ''' <summary>
    ''' Linee di estensione della quota: da pini(i) a depe(i); clein e cless indicano se esistono.
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaEstensione(ByVal lte As Double, ByVal ltm As Double, ByVal dcopt() As G2dPunto, ByVal depe() As G2dPunto,
                                             ByVal pini() As G2dPunto, ByRef clein As Boolean, ByRef cless As Boolean)
        ' The two sides are computed independently, so one extension line may exist while the
        ' other does not.
        clein = CalcEleEstensione(lte, ltm, dcopt(0), depe(0), pini(0))
        cless = CalcEleEstensione(lte, ltm, dcopt(1), depe(1), pini(1))
    End Sub

    ''' <summary>
    ''' Linea di estensione del punto pq(i) della quota connessa, da p0e al punto p1e proiezione di
    ''' pq(i) sulla linea p0l-p1l. Vero se ha lunghezza.
    ''' </summary>
    Friend Function CalcEleQuotaConnessaCalcolaEstensione(ByVal lte As Double, ByVal ltm As Double, ByVal p0l As G2dPunto, ByVal p1l As G2dPunto,
                                                          ByVal pq() As G2dPunto, ByVal i As Integer, ByRef p0e As G2dPunto, ByRef p1e As G2dPunto) As Boolean
        ' The foot p1e lies on the connected dimension line; the extension then runs toward it
        ' with the same gap lte and cap ltm as ordinary dimensions.
        G2d.ProiettaPuntoSuRetta(p0l, New G2dVettore(p0l, p1l), pq(i), p1e)
        Return CalcEleEstensione(lte, ltm, pq(i), p1e, p0e)
    End Function

    'Quadrilatero della punta in pa, rivolta verso pa, lungo la direzione u (versore) e di lato l:
    'lati 1-2 e 0-3 perpendicolari a u, con 1-2 a distanza dap da pa e 0-3 a distanza dap - l.
    Private Sub CalcEleQuadroPunta(ByVal pa As G2dPunto, ByVal u As G2dVettore, ByVal l As Double, ByVal dap As Double, ByVal pf() As G2dPunto)
        ' n is u turned by a right angle and h half of l, so the quadrilateral is a square of side
        ' l centred on the line through pa. Example: pa = (10,0), u = (1,0), l = 3, dap = 0: side
        ' 1-2 lies at x = 10 and side 0-3 at x = 7, each spanning 1.5 on both sides of the line.
        Dim n As G2dVettore = u.Ruotato90a
        Dim h As Double = 0.5 * l
        pf(0) = New G2dPunto(New G2dPunto(pa, u, dap - l), n, h)
        pf(1) = New G2dPunto(New G2dPunto(pa, u, dap), n, h)
        pf(2) = New G2dPunto(New G2dPunto(pa, u, dap), n, -h)
        pf(3) = New G2dPunto(New G2dPunto(pa, u, dap - l), n, -h)
    End Sub

    ''' <summary>
    ''' Frecce della linea di quota da pa a pb: pfi in pa (apice a meta' del lato 0-3, base 1-2),
    ''' pff in pb (apice a meta' del lato 1-2, base 0-3); lato lpf, nullo per lo stile Nessuno.
    ''' </summary>
    Friend Sub CalcEleFrecceIniFin(ByVal lpf As Double, ByVal pa As G2dPunto, ByVal pb As G2dPunto, ByVal sfi As TipoPuntaFreccia, ByVal sff As TipoPuntaFreccia,
                                   ByVal pfi() As G2dPunto, ByVal pff() As G2dPunto)
        ' A zero-length dimension line falls back to the x direction, so the arrow quadrilaterals
        ' still get an orientation.
        Dim u As New G2dVettore(pa, pb)
        If u.Nullo Then u = G2dVettore.VersoreIx Else u.Versore()
        ' Nessuno gives side 0, so that quadrilateral collapses to its point and draws nothing.
        Dim li As Double = If(sfi = TipoPuntaFreccia.Nessuno, 0.0, lpf)
        Dim lf As Double = If(sff = TipoPuntaFreccia.Nessuno, 0.0, lpf)
        ' The start arrow is pushed forward by its own length (dap = li) and lies between pa and
        ' pa + li; the end arrow ends at pb (dap = 0). Example: pa = (0,0), pb = (10,0), lpf = 3:
        ' the start quadrilateral covers x 0 to 3 and the end one x 7 to 10.
        CalcEleQuadroPunta(pa, u, li, li, pfi)
        CalcEleQuadroPunta(pb, u, lf, 0.0, pff)
    End Sub

    ''' <summary>
    ''' Punta della freccia del vettore pv(0)-pv(1) in pv(1): apice a meta' del lato 1-2, base 0-3.
    ''' </summary>
    Friend Sub CalcEleFrecciaPunta(ByVal lf As Double, ByVal stf As TipoPuntaFreccia, ByVal pv() As G2dPunto, ByVal pf() As G2dPunto)
        ' Same direction fallback as CalcEleFrecceIniFin; dap = 0 puts side 1-2 on the tip pv(1)
        ' and side 0-3 one arrow length back along the vector.
        Dim u As New G2dVettore(pv(0), pv(1))
        If u.Nullo Then u = G2dVettore.VersoreIx Else u.Versore()
        CalcEleQuadroPunta(pv(1), u, If(stf = TipoPuntaFreccia.Nessuno, 0.0, lf), 0.0, pf)
    End Sub

    ''' <summary>
    ''' Punti della tacca di dimensione d nel punto p della linea l0-l1: quattro vertici del
    ''' quadrato centrato in p per i pallini, estremi del segmento perpendicolare alla linea per le
    ''' tacche verticali (sopra e' a sinistra del verso l0-l1), il solo p per Nessuno.
    ''' </summary>
    Friend Function CalcEleTaccaCalcola(ByVal d As Double, ByVal l0 As G2dPunto, ByVal l1 As G2dPunto, ByVal p As G2dPunto, ByVal stt As TipoTacca) As G2dPunto()
        ' A zero-length line orients the tick on the x axis.
        Dim u As New G2dVettore(l0, l1)
        If u.Nullo Then u = G2dVettore.VersoreIx Else u.Versore()
        Dim n As G2dVettore = u.Ruotato90a
        ' Example with d = 2 and p on a line along x: the dots get a 2 x 2 square around p,
        ' Verticale a segment reaching 1 unit on each side of p across the line, and the Sotto and
        ' Sopra kinds a segment of length 2 starting at p on one side only.
        Dim h As Double = 0.5 * d
        Select Case stt
            Case TipoTacca.PallinoVuoto, TipoTacca.PallinoPieno
                Return New G2dPunto() {New G2dPunto(New G2dPunto(p, u, -h), n, -h), New G2dPunto(New G2dPunto(p, u, h), n, -h),
                                       New G2dPunto(New G2dPunto(p, u, h), n, h), New G2dPunto(New G2dPunto(p, u, -h), n, h)}
            Case TipoTacca.Verticale
                Return New G2dPunto() {New G2dPunto(p, n, -h), New G2dPunto(p, n, h)}
            Case TipoTacca.VerticaleSotto
                Return New G2dPunto() {p, New G2dPunto(p, n, -d)}
            Case TipoTacca.VerticaleSopra
                Return New G2dPunto() {p, New G2dPunto(p, n, d)}
            Case Else
                Return New G2dPunto() {p}
        End Select
    End Function

    'Testo posto a meta' della linea l0-l1, parallelo ad essa e leggibile (angolo in ]-pi/2, pi/2]),
    'a distanza dtl dalla linea dalla parte indicata dall'allineamento verticale.
    Private Sub CalcEleTestoSuLinea(ByVal l0 As G2dPunto, ByVal l1 As G2dPunto, ByVal dtl As Double, ByVal all As G2d.Allineamento,
                                    ByVal allineato As Boolean, ByRef pt As G2dPunto, ByRef angt As Double, ByRef allt As G2d.Allineamento)
        Dim u As New G2dVettore(l0, l1)
        angt = 0.0
        ' Only aligned text takes the line angle; otherwise, or on a zero-length line, the text
        ' stays horizontal with angle 0.
        If allineato AndAlso Not u.Nullo Then
            angt = u.Angolo
            ' Keeps the text upright: a line at 200 degrees gives 20 degrees (minus 180), one at
            ' 300 degrees gives -60 (minus 360), and angles up to 90 degrees are kept.
            If angt > 1.5 * Math.PI Then
                angt -= 2 * Math.PI
            ElseIf angt > 0.5 * Math.PI Then
                angt -= Math.PI
            End If
        End If
        ' Unit normal to the text direction; for angt = 0 it is (0,1), so Sopra moves the anchor
        ' up by dtl.
        Dim n As New G2dVettore(-Math.Sin(angt), Math.Cos(angt))
        Dim s As Double = 0.0
        ' Centred vertical alignment (neither Sopra nor Sotto) keeps the anchor on the line
        ' itself, with offset 0.
        If all.AllinVe = AllinVert.Sopra Then s = dtl
        If all.AllinVe = AllinVert.Sotto Then s = -dtl
        pt = New G2dPunto(G2d.PuntoMedio(l0, l1), n, s)
        allt = all
    End Sub

    ''' <summary>
    ''' Punto, angolo e allineamento del testo della quota, a distanza ltl dalla linea di quota;
    ''' lunt e' la lunghezza disponibile per il testo (linea tra le frecce).
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaTesto(ByVal ltl As Double, ByVal all As G2d.Allineamento, ByVal dcopt() As G2dPunto, ByVal depe() As G2dPunto,
                                        ByVal pli() As G2dPunto, ByVal pfi() As G2dPunto, ByVal pff() As G2dPunto,
                                        ByRef pt As G2dPunto, ByRef angt As Double, ByRef allt As G2d.Allineamento, ByRef lunt As Double)
        ' The text follows the line between the two projections and is always aligned (True).
        CalcEleTestoSuLinea(depe(0), depe(1), ltl, all, True, pt, angt, allt)
        ' The available length is the part of the line between the arrowheads; when
        ' CalcEleQuotaCalcolaLinea collapsed that part to a point it falls back to the full
        ' dimension length.
        lunt = G2d.DistanzaPuntoPunto(pli(0), pli(1))
        If lunt <= 0 Then lunt = G2d.DistanzaPuntoPunto(depe(0), depe(1))
    End Sub

    ''' <summary>
    ''' Punti iniziale e finale dell'asta del vettore fl applicato in p (in coda se ac, altrimenti
    ''' in punta), con lunghezza limitata tra lmi e lma. Falso se il vettore e' nullo.
    ''' </summary>
    Friend Function CalcEleVettoreCalcolaPunti(ByVal p As G2dPunto, ByVal fl As G2dVettore, ByVal ac As Boolean,
                                               ByVal lmi As Double, ByVal lma As Double, ByVal pv() As G2dPunto) As Boolean
        ' A zero vector gives no shaft: both points are set to p and False is returned.
        Dim l As Double = fl.Modulo
        If l <= 0 Then
            pv(0) = p
            pv(1) = p
            Return False
        End If
        Dim v As G2dVettore = fl
        ' Both tests use the original length l: with l = 50, lmi = 5 and lma = 20 the shaft
        ' becomes 20 long, with l = 2 it becomes 5. The default limits 0 and +infinity leave the
        ' length unchanged.
        If l < lmi Then v.Modulo = lmi
        If l > lma Then v.Modulo = lma
        ' ac anchors the tail at p and the tip at p + v; otherwise the tip sits on p and the tail
        ' at p - v.
        If ac Then
            pv(0) = p
            pv(1) = p + v
        Else
            pv(0) = p - v
            pv(1) = p
        End If
        Return True
    End Function

    ''' <summary>
    ''' Punto, angolo e allineamento del testo del vettore lungo l'asta pa(0)-pa(1): allineato
    ''' all'asta o orizzontale (Lettura); lunt e' la lunghezza dell'asta.
    ''' </summary>
    Friend Sub CalcEleVettoreCalcolaTesto(ByVal dtl As Double, ByVal all As G2d.Allineamento, ByVal pa() As G2dPunto,
                                          ByRef pt As G2dPunto, ByRef angt As Double, ByRef allt As G2d.Allineamento,
                                          ByVal tdt As TipoDisposizioneTesto, ByRef lunt As Double)
        ' Only the Allineato layout passes True, so Lettura text stays horizontal whatever the
        ' shaft direction.
        CalcEleTestoSuLinea(pa(0), pa(1), dtl, all, tdt = TipoDisposizioneTesto.Allineato, pt, angt, allt)
        lunt = G2d.DistanzaPuntoPunto(pa(0), pa(1))
    End Sub

    ''' <summary>
    ''' Vertici della casella di testo di base bas e altezza alt con vertice in basso a sinistra p0,
    ''' ruotata di ang: in basso a sinistra, in basso a destra, in alto a destra, in alto a sinistra.
    ''' </summary>
    Friend Sub CalcEleCasellaTestoPuntiContorno(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal ang As Double, ByVal pp() As G2dPunto)
        ' Base direction from ang, height direction a right angle from it; pp(2) is reached from
        ' the bottom-right corner pp(1).
        Dim ub As New G2dVettore(Math.Cos(ang), Math.Sin(ang))
        Dim ua As G2dVettore = ub.Ruotato90a
        pp(0) = p0
        pp(1) = New G2dPunto(p0, ub, bas)
        pp(2) = New G2dPunto(pp(1), ua, alt)
        pp(3) = New G2dPunto(p0, ua, alt)
    End Sub

#End Region

#Region "Calcolo Elementi"

    ''' <summary>
    ''' Crea Stringa di Testo da Lunghezza di Quota
    ''' </summary>
    Friend Function CalcEleQuotaStringa(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal taq As TipoQuota, ByVal stq As CadStileQuota) As String
        ' Allineata measures the true distance, Orizzontale and Verticale only the x or y
        ' difference; the value is never negative.
        Dim lq As Double = 0.0
        Select Case taq
            Case TipoQuota.Allineata
                lq = Math.Sqrt(G2d.DistanzaPuntoPunto2(p0, p1))
            Case TipoQuota.Orizzontale
                lq = Math.Abs(p0.x - p1.x)
            Case TipoQuota.Verticale
                lq = Math.Abs(p0.y - p1.y)
        End Select
        Dim nd As Byte = stq.NumeroDecimali
        ' Builds a format such as {0:N2} from the style's decimal count; N adds group separators
        ' of the current culture, so 1234.5 with 2 decimals prints 1,234.50 in an English culture.
        Dim fmt As String = "{0:N" & nd.ToString & "}"
        Return String.Format(fmt, lq)
    End Function

    ''' <summary>
    ''' Calcola Punti della Quota
    ''' </summary>
    Friend Function CalcEleQuotaCalcolaPoli(ByVal pq0 As G2dPunto, ByVal pq1 As G2dPunto, ByVal pqt As G2dPunto, ByVal taq As TipoQuota) As G2dPolilinea
        Dim dcopt(0 To 1) As G2dPunto                               'Punti lungo Direzione Quota
        Dim depe(0 To 1) As G2dPunto                                'Punto su  Direzione Estensioni

        CalcEleQuotaCalcolaPunti(pq0, pq1, pqt, taq, dcopt, depe)

        ' The order traces one path through extension lines and dimension line: measured point,
        ' its projection, the other projection, the other measured point. LimitiQuota uses it for
        ' the straight part of the bounds.
        Dim pol As New G2dPolilinea()
        pol.Aggiungi(dcopt(0))
        pol.Aggiungi(depe(0))
        pol.Aggiungi(depe(1))
        pol.Aggiungi(dcopt(1))

        Return pol

    End Function

    ''' <summary>
    ''' Calcola Quadrilateri delle Frecce
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaQuadriCircFrecce(ByVal pq0 As G2dPunto, ByVal pq1 As G2dPunto, ByVal pqt As G2dPunto,
                                                   ByVal taq As TipoQuota, ByVal tr_rf As G2dTrasf, ByVal cstqu As CadStileQuota,
                                                   ByVal pf0 As G2dPunto(), ByVal pf1 As G2dPunto())

        Dim lpf As Double                                           'Lunghezza della Punta della Freccia

        Dim dcopt(0 To 1) As G2dPunto                               'Punti lungo Direzione Quota
        Dim depe(0 To 1) As G2dPunto                                'Punto su  Direzione Estensioni

        'Calcola Direzione di Quota
        CalcEleQuotaCalcolaPunti(pq0, pq1, pqt, taq, dcopt, depe)

        'Calcola Lunghezza della Punta della Freccia
        lpf = LunghezzaRealeDaStile(cstqu.DimensioniPuntaFreccia, cstqu.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Frecce
        If Not cstqu.DisegnaSoloTesto Then
            ' DisegnaSoloTesto suppresses only the end arrow; the start arrow keeps the style.
            ' DisegnaQuota makes the same choice, so bounds and drawing agree.
            CalcEleFrecceIniFin(lpf, depe(0), depe(1), cstqu.StilePuntaFreccia, cstqu.StilePuntaFreccia, pf0, pf1)
        Else
            CalcEleFrecceIniFin(lpf, depe(0), depe(1), cstqu.StilePuntaFreccia, TipoPuntaFreccia.Nessuno, pf0, pf1)
        End If

    End Sub

    ''' <summary>
    ''' Calcola Punto, Angolo e Allineamento per lo Stilo del Testo della Quota
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaTestoPunto(ByVal pq0 As G2dPunto, ByVal pq1 As G2dPunto, ByVal pqt As G2dPunto,
                                             ByVal taq As TipoQuota, ByVal all As G2d.Allineamento, ByVal tr_rf As G2dTrasf,
                                             ByVal cstqu As CadStileQuota, ByRef pt As G2dPunto, ByRef angt As Double, ByRef allt As G2d.Allineamento, ByRef lunt As Double)

        Dim ltl As Double                                           'Lunghezza Allontanamento del Testo dalla Linea
        ' Arrows, line and text anchor are computed here by the same sequence of calls as in
        ' DisegnaQuota, so the text position used for bounds matches the drawn one.
        Dim pf0(0 To 3) As G2dPunto                                 'Punti Iniziale e Finale della Freccia
        Dim pf1(0 To 3) As G2dPunto
        Dim pli(0 To 1) As G2dPunto                                 'Punti di Inizio e Fine Linea (per Inversione Testo)

        Dim dcopt(0 To 1) As G2dPunto                               'Punti lungo Direzione Quota
        Dim depe(0 To 1) As G2dPunto                                'Punto su  Direzione Estensioni

        'Calcola Direzione di Quota
        CalcEleQuotaCalcolaPunti(pq0, pq1, pqt, taq, dcopt, depe)

        'Calcola Frecce e Punti Iniziali-Finali
        CalcEleQuotaCalcolaQuadriCircFrecce(pq0, pq1, pqt, taq, tr_rf, cstqu, pf0, pf1)

        'Calcola Linea di Quota
        CalcEleQuotaCalcolaLinea(depe, pf0, pf1, pli)

        'Calcola Lunghezza di Allontanamento del Testo dalla Linea
        ltl = LunghezzaRealeDaStile(cstqu.DistanzaTestoLinea, cstqu.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Testo
        CalcEleQuotaCalcolaTesto(ltl, all, dcopt, depe, pli, pf0, pf1, pt, angt, allt, lunt)

    End Sub

    ''' <summary>
    ''' Calcola Quadrilatero del Testo della Quota
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaQuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal pq0 As G2dPunto, ByVal pq1 As G2dPunto, ByVal pqt As G2dPunto,
                                                  ByVal taq As TipoQuota, ByVal all As G2d.Allineamento, ByVal tesq As String,
                                                  ByVal tr_rf As G2dTrasf, ByVal cstqu As CadStileQuota, ByVal pq() As G2dPunto)


        Dim alchf As Single                                         'Altezza in Pixel del Testo
        Dim bastt, alltt, angtt As Double                           'Base e Altezza del Testo
        Dim ptes As G2dPunto                                        'Punto di Inserimento Testo
        Dim allt As G2d.Allineamento                                'Allineamento del Testo
        Dim font As Drawing.Font                                    'Stile Simbolo del Testo (disposto)
        Dim lunt As Double                                          'Lunghezza del Testo (per Inversione)
        Dim quat As G2dQuadrilatero                                 'Quadrilatero del Testo (non ruotato)

        'Calcola Punto, Angolo e Allineamento per lo Stile del Testo della Quota
        CalcEleQuotaCalcolaTestoPunto(pq0, pq1, pqt, taq, all, tr_rf, cstqu, ptes, angtt, allt, lunt)

        'Calcola Punti del Quadrilatero del Testo
        pq(0) = tr_rf.Trasforma(ptes)

        'Calcola Geometria del Quadrilatero del Testo
        alchf = CSng(LunghezzaFoglioDaStile(cstqu.Testo.Altezza, cstqu.DimensioniStile, tr_rf.MatScalaMediata))
        ' alchf is the style height converted by LunghezzaFoglioDaStile, in the space tr_rf maps
        ' to, the same space as the anchor pq(0).
        font = dis.CreaFont(cstqu.Testo.NomeFont, alchf)
        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(allt.AllinOr, allt.AllinVe, False)
        ' Adaptive text: the available length lunt is in real units, so it is scaled by tr_rf
        ' before being compared with the measured width. When the text is wider, the font is
        ' rebuilt with its height times lunt / width; e.g. width 40 against 30 available gives a
        ' factor of 0.75.
        If cstqu.AdattaTesto Then
            dis.InfoTestoDimensioni(font, sf, tesq, bastt, alltt)
            lunt = lunt * tr_rf.MatScalaMediata
            If (bastt > 0) And (lunt > 0) And (bastt > lunt) Then
                font.Dispose()
                font = dis.CreaFont(cstqu.Testo.NomeFont, alchf * CSng(lunt / bastt))
            End If
        End If
        ' Measured again so the quadrilateral reflects the possibly reduced font.
        dis.InfoTestoDimensioni(font, sf, tesq, bastt, alltt)
        font.Dispose()
        sf.Dispose()
        ' The quadrilateral is placed from the anchor, measured size, alignment and angle; its
        ' four corners replace the anchor stored in pq(0).
        quat = New G2dQuadrilatero(pq(0), bastt, alltt, allt, angtt)
        pq(0) = quat(0)
        pq(1) = quat(1)
        pq(2) = quat(2)
        pq(3) = quat(3)

    End Sub

    ''' <summary>
    ''' Calcola Linea di Quota (eventualmente Invertita)
    ''' </summary>
    Friend Sub CalcEleQuotaCalcolaLinea(ByVal pte() As G2dPunto, ByVal pfi() As G2dPunto, ByVal pff() As G2dPunto, ByVal pli() As G2dPunto)

        'Calcola Punto Medio della Linea di Quota
        pli(0) = G2d.PuntoSuSegmento(pfi(1), pfi(2), 0.5)
        pli(1) = G2d.PuntoSuSegmento(pff(0), pff(3), 0.5)

        'Verifica se la Linea di Quota va Invertita
        Dim utxt As New G2dVettore(pte(0), pte(1))
        Dim ulin As New G2dVettore(pli(0), pli(1))
        ' Dot product of the dimension direction and the line between the arrows. When arrows meet
        ' or cross, e.g. projections at x 0 and 4 with arrows 3 long put pli at 3 and 1, the
        ' product is -8 and the line collapses to the midpoint (2,0).
        Dim pvet As Double = utxt * ulin

        If pvet <= 0 Then
            'Inverte
            pli(0) = G2d.PuntoSuSegmento(pte(0), pte(1), 0.5)
            pli(1) = pli(0)
        End If

    End Sub

    ''' <summary>
    ''' Calcola Linea di Quota Connessa
    ''' </summary>
    Friend Function CalcEleQuotaConnessaCalcolaLinea(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Boolean

        Dim ret As G2dVettore                                   'Vettore Normale Linea di Quota Connessa

        'Controlla Punti di Quota Connessa
        If pq.Length < 2 Then
            ' Fewer than two points give no direction: the line degenerates to pl and False is
            ' returned.
            p0 = pl
            p1 = pl
            Return False
        End If

        ' Direction from the first to the last point; the points in between do not change it.
        ret = New G2dVettore(pq(0), pq(pq.Length - 1))
        ' Coincident first and last points also leave no direction.
        If (Math.Abs(ret.u) < Double.Epsilon) AndAlso (Math.Abs(ret.v) < Double.Epsilon) Then
            p0 = pl
            p1 = pl
            Return False
        End If

        'Calcola Linea di Quota Connessa
        G2d.ProiettaPuntoSuRetta(pl, ret, pq(0), p0)
        G2d.ProiettaPuntoSuRetta(pl, ret, pq(pq.Length - 1), p1)
        Return True
    End Function

    ''' <summary>
    ''' Calcola Punto, Angolo e Allineamento per lo Stilo del Testo della Quota Connessa
    ''' </summary>
    Friend Sub CalcEleQuotaConnessaCalcolaTesto(ByVal p0l As G2dPunto, ByVal p1l As G2dPunto, ByVal ptq As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal dtl As Double, ByRef angt As Double, ByRef pt As G2dPunto)
        'Assegna Angolo di Testo
        Dim ulin As New G2dVettore(p0l, p1l)
        ' The text angle is the line angle plus the user angle ang, with no upright correction as
        ' done for ordinary dimensions.
        Dim ali As Double = ulin.Angolo
        angt = ali + ang

        'Sposta Punto di Posizionamento di Testo
        If (dtl < 0) Then
            ulin.Modulo = -dtl
            ulin.Ruota(1.5 * Math.PI)
        Else
            ulin.Modulo = dtl
            ulin.Ruota(0.5 * Math.PI)
        End If

        ' The anchor is ptq moved by that offset.
        pt = ptq.Traslato(ulin)
    End Sub

    ''' <summary>
    ''' Crea Stringa di Testo da Lunghezza di Quota Connessa
    ''' </summary>
    Friend Function CalcEleQuotaConnessaStringa(ByVal pq() As G2dPunto, ByVal sqc As CadStileQuotaConnessa) As String
        Dim lq As Double = 0.0
        ' The length runs from the first to the last point only; with fewer than two points the
        ' label shows zero.
        If pq.Length >= 2 Then
            lq = Math.Sqrt(G2d.DistanzaPuntoPunto2(pq(0), pq(pq.Length - 1)))
        End If
        Dim nd As Byte = sqc.NumeroDecimali
        Dim fmt As String = "{0:N" & nd.ToString & "}"
        Return String.Format(fmt, lq)
    End Function

    ''' <summary>
    ''' Calcola Quadrilatero del Testo della Quota Connessa
    ''' </summary>
    Friend Sub CalcEleQuotaConnessaQuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto,
                                                   ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal tesq As String, ByVal tr_rf As G2dTrasf, ByVal sqc As CadStileQuotaConnessa, ByVal ptes() As G2dPunto)

        Dim alchf As Single                                         'Altezza in Pixel del Testo
        Dim bastt, alltt, angtt As Double                           'Base e Altezza del Testo
        Dim p0l, p1l As G2dPunto                                    'Punti Iniziale e Finale della Linea di Quota Connessa
        Dim ptx As G2dPunto                                         'Punto di Inserimento Testo
        Dim font As Drawing.Font                                    'Stile Simbolo del Testo (disposto)
        Dim dtl As Double                                           'Distanza dalla Linea di Quota (per Inversione Testo)
        Dim quat As G2dQuadrilatero                                 'Quadrilatero del Testo (non ruotato)

        'Calcola Linea di Quota Connessa
        If Not CalcEleQuotaConnessaCalcolaLinea(pt, pl, pq, p0l, p1l) Then
            ' Without a usable line a horizontal one through pl is assumed, so the text still gets
            ' an angle and an offset direction.
            p0l = pl
            p1l = pl.Traslato(1, 0)
        End If

        'Calcola Distanza del Testo dalla Linea di Quota
        alchf = CSng(LunghezzaFoglioDaStile(sqc.Testo.Altezza, sqc.DimensioniStile, tr_rf.MatScalaMediata))
        dtl = LunghezzaRealeDaStile(sqc.DistanzaTestoLinea, sqc.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punto, Angolo e Allineamento per lo Stile del Testo della Quota Connessa
        CalcEleQuotaConnessaCalcolaTesto(p0l, p1l, pt, all, ang, dtl, angtt, ptx)

        'Calcola Punti del Quadrilatero del Testo
        ptx = tr_rf.Trasforma(ptx)

        'Calcola Geometria del Quadrilatero del Testo
        font = dis.CreaFont(sqc.Testo.NomeFont, alchf)
        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)
        dis.InfoTestoDimensioni(font, sf, tesq, bastt, alltt)
        font.Dispose()
        sf.Dispose()
        ' Quadrilateral from the transformed anchor, measured size, alignment and angle; unlike
        ' ordinary dimensions there is no adaptive shrinking.
        quat = New G2dQuadrilatero(ptx, bastt, alltt, all, angtt)
        ptes(0) = quat(0)
        ptes(1) = quat(1)
        ptes(2) = quat(2)
        ptes(3) = quat(3)

    End Sub

    ''' <summary>
    ''' Calcola Tacche della Quota Connessa
    ''' </summary>
    Friend Function CalcEleQuotaConnessaPuntiTacca(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal ipq As Integer,
                                                   ByVal tr_rf As G2dTrasf, ByVal sqc As CadStileQuotaConnessa, ByRef ptac() As G2dPunto) As Boolean
        Dim dtac As Double                                          'Dimensione Tacca
        Dim pl0, pl1 As G2dPunto                                    'Punti Linea di Quota Connessa
        Dim ppr As G2dPunto                                         'Punto Proiettato sulla Linea

        'Calcola Linea di Quota Connessa
        If Not CalcEleQuotaConnessaCalcolaLinea(pt, pl, pq, pl0, pl1) Then
            ' ReDim to -1 hands back an empty array together with False.
            ReDim ptac(-1)
            Return False
        End If

        'Calcola Dimensione Tacche
        dtac = LunghezzaRealeDaStile(sqc.DimensioniTacche, sqc.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Tacca
        G2d.ProiettaPuntoSuRetta(pl0, New G2dVettore(pl0, pl1), pq(ipq), ppr)
        ptac = CalcEleTaccaCalcola(dtac, pl0, pl1, ppr, sqc.StileTacche)

        Return True
    End Function

#Region "Vettore"
    ''' <summary>
    ''' Formats the vector modulus with the style's decimals, like the other label functions.
    ''' </summary>
    Friend Function CalcEleVettoreStringa(ByVal modu As Double, ByVal stv As CadStileVettore) As String
        Dim nd As Byte = stv.NumeroDecimali
        Dim fmt As String = "{0:N" & nd.ToString & "}"
        Return String.Format(fmt, modu)
    End Function
    ''' <summary>
    ''' The shaft ends at the midpoint of the arrow base (side 0-3), where the arrowhead starts.
    ''' Example: pv = (0,0)-(10,0), arrow length 3: base midpoint (7,0), shaft (0,0)-(7,0). With a
    ''' vector only 2 long the base lies behind pv(0), the dot product is negative and the shaft
    ''' collapses with False.
    ''' </summary>
    Friend Function CalcEleVettoreCalcolaAsta(ByVal pv() As G2dPunto, ByVal pf() As G2dPunto, ByVal pa() As G2dPunto) As Boolean

        'Calcola Punto medio della Punta della Freccia
        Dim ppf = G2d.PuntoSuSegmento(pf(0), pf(3), 0.5)

        'Verifica se Asta va Invertita
        Dim ua1 As New G2dVettore(pv(0), pv(1))
        Dim ua2 As New G2dVettore(pv(0), ppf)
        Dim pva As Double = ua1 * ua2

        'Imposta Asta del Vettore
        If (pva <= 0) Then
            pa(0) = pv(0)
            pa(1) = pv(0)
            Return False
        Else
            pa(0) = pv(0)
            pa(1) = ppf
            Return True
        End If

    End Function
    ''' <summary>
    ''' Wraps CalcEleVettoreAstaPunti into a segment; intero True gives the full shaft including the
    ''' part under the arrowhead.
    ''' </summary>
    Friend Function CalcEleVettoreSegmentoAsta(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal ac As Boolean,
                                               ByVal tr_rf As G2dTrasf, ByVal stve As CadStileVettore, ByVal intero As Boolean) As G2dSegmento

        Dim pa(0 To 1) As G2dPunto                                          'G2d.Punti della Retta del Vettore

        'Calcola Punti dell'Asta del Vettore
        CalcEleVettoreAstaPunti(p, v, ac, tr_rf, stve, pa, intero)

        Return New G2dSegmento(pa(0), pa(1))

    End Function
    ''' <summary>
    ''' v is scaled by the style factor into real length, clamped to the optional limits, anchored
    ''' by ac, and returned whole or cut at the arrow base. The result is True for the whole shaft
    ''' and, for the cut shaft, says whether any shaft remains beside the arrowhead.
    ''' </summary>
    Friend Function CalcEleVettoreAstaPunti(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal ac As Boolean,
                                            ByVal tr_rf As G2dTrasf, ByVal stve As CadStileVettore,
                                            ByVal pa() As G2dPunto, ByVal intero As Boolean) As Boolean

        Dim pv(0 To 1) As G2dPunto                                          'G2d.Punti della Retta del Vettore
        Dim fl As G2dVettore                                                'Vettore con Modulo Lunghezza Reale
        Dim lmi, lma As Double                                              'Limiti Asta Reale
        Dim lf As Double                                                    'Lunghezza Freccia Reale
        Dim pfi(0 To 3) As G2dPunto                                         'Estremi Freccia

        'Calcola Fattore di Scala da Modello
        Dim scada = stve.ScalaAstaDaModulo * FattoreRealeDaStile(stve.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Vettore con Lunghezza Reale
        fl = New G2dVettore(v, scada)

        'Calcola Limite Minimo Lunghezza Asta
        lmi = 0.0
        ' lmi stays 0 and lma +infinity unless the style enables each limit, so by default the
        ' length is not clamped.
        If stve.UsaLunghezzaMinAsta Then lmi = LunghezzaRealeDaStile(stve.LunghezzaMinAsta, stve.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Limite Massimo Lunghezza Asta
        lma = Double.PositiveInfinity
        If stve.UsaLunghezzaMaxAsta Then lma = LunghezzaRealeDaStile(stve.LunghezzaMaxAsta, stve.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola G2d.Punto Iniziale e Finale dell'Asta
        CalcEleVettoreCalcolaPunti(p, fl, ac, lmi, lma, pv)

        'Verifica se deve Restituire Asta Interamente o a Monca per Freccia
        If intero Then
            ' Whole shaft, tip included; used for bounds and for the arrow quadrilateral.
            pa(0) = pv(0)
            pa(1) = pv(1)
        Else
            'Calcola Lunghezza Freccia Reale
            lf = LunghezzaRealeDaStile(stve.DimensioniPuntaFreccia, stve.DimensioniStile, tr_rf.MatScalaMediata)

            'Calcola Punti Freccia
            CalcEleFrecciaPunta(lf, stve.StilePuntaFreccia, pv, pfi)

            'Calcola Asta Con Freccia
            Return CalcEleVettoreCalcolaAsta(pv, pfi, pa)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Text placement for bounds uses the shaft cut at the arrow base, the same shaft
    ''' DisegnaVettore labels.
    ''' </summary>
    Private Sub CalcEleVettoreTestoPunto(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal ac As Boolean, ByVal all As G2d.Allineamento,
                                         ByVal tr_rf As G2dTrasf, ByVal stve As CadStileVettore, ByRef pt As G2dPunto, ByRef angt As Double,
                                         ByRef allt As G2d.Allineamento, ByRef lunt As Double)

        Dim dtl As Double                                           'Distanza Testo-Linea Reale
        Dim pa(0 To 1) As G2dPunto                                  'Punti dell'Asta

        'Calcola Punti dell'Asta
        CalcEleVettoreAstaPunti(p, v, ac, tr_rf, stve, pa, False)

        'Calcola Distanza Reale Testo-Linea
        dtl = LunghezzaRealeDaStile(stve.DistanzaTestoLinea, stve.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punto, Angolo e Allineamento dello Stile di Testo
        CalcEleVettoreCalcolaTesto(dtl, all, pa, pt, angt, allt, stve.StileDisposizioneTesto, lunt)

    End Sub
    ''' <summary>
    ''' The arrow quadrilateral is built on the whole shaft, so its tip lies at the shaft end.
    ''' </summary>
    Friend Sub CalcEleVettoreQuadriCircFreccia(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal ac As Boolean,
                                               ByVal tr_rf As G2dTrasf, ByVal stve As CadStileVettore,
                                               ByVal pq() As G2dPunto)

        Dim lf As Double                                            'Lunghezza Freccia Reale
        Dim pa(0 To 1) As G2dPunto                                  'Punti dell'Asta

        'Calcola Lunghezza Freccia Reale
        lf = LunghezzaRealeDaStile(stve.DimensioniPuntaFreccia, stve.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punti dell'Asta del Vettore e Interissa le Linee per le Frecce
        CalcEleVettoreAstaPunti(p, v, ac, tr_rf, stve, pa, True)

        'Calcola Punta della Freccia del Vettore
        CalcEleFrecciaPunta(lf, stve.StilePuntaFreccia, pa, pq)

    End Sub
    ''' <summary>
    ''' Label quadrilateral in tr_rf space for LimitiVettore; it repeats the adaptive shrinking done
    ''' in DisegnaVettore.
    ''' </summary>
    Friend Sub CalcEleVettoreQuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal ac As Boolean,
                                             ByVal all As G2d.Allineamento, ByVal tes As String, ByVal tr_rf As G2dTrasf,
                                             ByVal stve As CadStileVettore, ByVal pq() As G2dPunto)

        Dim alchf As Single                                         'Altezza in Pixel del Testo
        Dim bastt, alltt, angtt As Double                           'Base e Altezza del Testo
        Dim ptes As G2dPunto                                        'G2d.Punto di Inserimento Testo
        Dim allt As G2d.Allineamento                                'Allineamento del Testo
        Dim font As Drawing.Font                                    'Stile Simbolo del Testo (disposto)
        Dim lunt As Double                                          'Lunghezza del Testo (per Inversione)
        Dim quat As G2dQuadrilatero                                 'Quadrilatero del Testo (non ruotato)

        'Calcola Punto, Angolo e Allineamento per lo Stile del Testo
        CalcEleVettoreTestoPunto(p, v, ac, all, tr_rf, stve, ptes, angtt, allt, lunt)

        'Calcola Punti del Quadrilatero del Testo
        pq(0) = tr_rf.Trasforma(ptes)

        'Controlla se deve Posizionare il Testo
        If lunt <= 0 Then
            ' No shaft length means no label: the quadrilateral collapses to the anchor, as
            ' DisegnaVettore draws no text when the length is zero.
            pq(1) = pq(0)
            pq(2) = pq(0)
            pq(3) = pq(0)
            Exit Sub
        End If

        'Calcola Geometria del Quadrilatero del Testo
        alchf = CSng(LunghezzaFoglioDaStile(stve.Testo.Altezza, stve.DimensioniStile, tr_rf.MatScalaMediata))
        font = dis.CreaFont(stve.Testo.NomeFont, alchf)
        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(allt.AllinOr, allt.AllinVe, False)
        If stve.AdattaTesto Then
            dis.InfoTestoDimensioni(font, sf, tes, bastt, alltt)
            ' Available length moved from real units into the space of the measured width before
            ' comparing them.
            lunt = lunt * tr_rf.MatScalaMediata
            If (bastt > 0 AndAlso lunt > 0 AndAlso bastt > lunt) Then
                font.Dispose()
                font = dis.CreaFont(stve.Testo.NomeFont, alchf * CSng(lunt / bastt))
            End If
        End If
        dis.InfoTestoDimensioni(font, sf, tes, bastt, alltt)
        font.Dispose()
        sf.Dispose()
        quat = New G2dQuadrilatero(pq(0), bastt, alltt, allt, angtt)
        pq(0) = quat(0)
        pq(1) = quat(1)
        pq(2) = quat(2)
        pq(3) = quat(3)
    End Sub
#End Region

#Region "Scala Graduata Connessa"
    ''' <summary>
    ''' Minimum tick spacing so labels do not overlap: a label's extent along the scale is |base cos
    ''' ang| + |height sin ang|; the larger of the first and last label is enlarged by 25% and
    ''' divided by scdi. Example: labels 20 x 5 at ang = 0 give 20, times 1.25 is 25, and with scdi
    ''' = 2 the spacing is 12.5.
    ''' </summary>
    Friend Function CalcEleScalaGraduataCalcolaDistanza(ByVal dis As WGdiDisegnatore, ByVal fo As Drawing.Font, ByVal sf As Drawing.StringFormat,
                                                        ByVal ssg As CadStileScalaGraduata, ByVal ang As Double, ByVal v0 As Double, ByVal v1 As Double,
                                                        ByVal scdi As Double) As Double
        Dim d0, d1 As Double                                    'Ingombri dei Testi lungo la Scala
        Dim b0, b1, a0, a1 As Double                            'Basi e Altezze dei Testi

        'Ingombro del Testo Iniziale
        Dim tes As String = CalcEleScalaGraduataStringa(v0, ssg)
        dis.InfoTestoDimensioni(fo, sf, tes, b0, a0)
        d0 = Math.Abs(b0 * Math.Cos(ang)) + Math.Abs(a0 * Math.Sin(ang))

        'Ingombro del Testo Finale
        tes = CalcEleScalaGraduataStringa(v1, ssg)
        dis.InfoTestoDimensioni(fo, sf, tes, b1, a1)
        d1 = Math.Abs(b1 * Math.Cos(ang)) + Math.Abs(a1 * Math.Sin(ang))

        Return 1.25 * Math.Max(d0, d1) / scdi
    End Function
    ''' <summary>
    ''' Places scale points between p0 and p1 about dist apart and rounds their values down to
    ''' multiples of ps; the ends always carry v0 and v1. pt and vt are resized here and returned
    ''' ByRef.
    ''' </summary>
    Friend Sub CalcEleScalaGraduataCalcolaPunti(ByVal dist As Double, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, ByRef pt() As G2dPunto, ByRef vt() As Double)

        Dim alh As Double                                       'Altezza Scala
        Dim nsp As Integer                                      'Indice G2d.Punto di Scala

        'Calcola Altezza della Scala
        Dim usc As New G2dVettore(p0, p1)
        alh = usc.Modulo
        ' A zero-length scale yields a single point carrying v0.
        If alh < Double.Epsilon Then
            ReDim pt(0 To 0)
            ReDim vt(0 To 0)
            pt(0) = p0
            vt(0) = v0
            Exit Sub
        End If

        'Crea Punti Intermedi della Scala
        If (dist < Double.Epsilon) Or (Math.Abs(ps) < Double.Epsilon) Then
            ' No spacing or no step gives only the two ends.
            ReDim pt(0 To 1)
            ReDim vt(0 To 1)
            pt(0) = p0
            pt(1) = p1
            vt(0) = v0
            vt(1) = v1
            Exit Sub
        ElseIf Math.Abs(ps) > Math.Abs(v1 - v0) Then
            ' A step larger than the whole value range also gives only the two ends.
            ReDim pt(0 To 1)
            ReDim vt(0 To 1)
            pt(0) = p0
            pt(1) = p1
            vt(0) = v0
            vt(1) = v1
            Exit Sub
        End If

        ' Counts points by stepping dist from p0 while the step stays at least dist / 1.25, the
        ' bare label width, short of p1. Example: length 100 and dist 12.5: steps at 12.5 up to
        ' 87.5 pass the limit 90 and 100 fails, so nsp = 9.
        nsp = 2
        Dim uds As G2dVettore = usc
        ' Setting the squared modulus gives the step vector a length of exactly dist.
        uds.Modulo2 = dist * dist
        Dim ptx As G2dPunto = p0.Traslato(uds)
        While Math.Sqrt(G2d.DistanzaPuntoPunto2(p0, ptx)) <= usc.Modulo - (dist / 1.25)
            nsp += 1
            ptx = ptx.Traslato(uds)
        End While

        ReDim pt(0 To nsp - 1)
        ReDim vt(0 To nsp - 1)
        pt(0) = p0
        pt(nsp - 1) = p1
        vt(0) = v0
        vt(nsp - 1) = v1
        ' Each intermediate value is interpolated from its position, rounded down to a multiple of
        ' ps, and the point moved to where that value lies. Continuing the example with v0 = 0, v1
        ' = 100, ps = 10: positions 12.5, 25, 37.5, 50, 62.5, 75, 87.5 give values 10, 20, 30, 50,
        ' 60, 70, 80 at those x.
        For i As Integer = 1 To nsp - 2
            pt(i) = pt(0).Traslato(uds, i)
            Dim dsp As Double = Math.Sqrt(G2d.DistanzaPuntoPunto2(pt(0), pt(i)))
            Dim vls As Double = v0 + (v1 - v0) * dsp / alh
            Dim nps As Double = vls / ps
            vt(i) = Math.Floor(nps) * ps
            pt(i) = pt(0).Traslato(usc, (vt(i) - v0) / (v1 - v0))
        Next

    End Sub
    ''' <summary>
    ''' Label text for one scale value, using the style's decimals.
    ''' </summary>
    Friend Function CalcEleScalaGraduataStringa(ByVal dist As Double, ByVal ssg As CadStileScalaGraduata) As String
        Dim nd As Byte = ssg.NumeroDecimali
        Dim fmt As String = "{0:N" & nd.ToString & "}"
        Return String.Format(fmt, dist)
    End Function
    ''' <summary>
    ''' Same placement rule as CalcEleQuotaConnessaCalcolaTesto: angle of the line plus ang, offset
    ''' perpendicular with the side chosen by the sign of dtl.
    ''' </summary>
    Friend Sub CalcEleScalaGraduataCalcolaTesto(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal dtl As Double, ByRef angt As Double, ByRef pt As G2dPunto)
        'Assegna Angolo di Testo
        Dim ulin As New G2dVettore(p0, p1)
        Dim ali As Double = ulin.Angolo
        angt = ali + ang

        'Sposta Punto di Posizionamento del Testo
        If (dtl < 0) Then
            ulin.Modulo = -dtl
            ulin.Ruota(1.5 * Math.PI)
        Else
            ulin.Modulo = dtl
            ulin.Ruota(0.5 * Math.PI)
        End If

        pt = p.Traslato(ulin)
    End Sub
    ''' <summary>
    ''' Builds the style font and format only to call CalcEleScalaGraduataCalcolaDistanza, then
    ''' disposes them; scdi here is the tr_rf scale alone.
    ''' </summary>
    Friend Function CalcEleScalaGraduataDistMediaTesti(ByVal dis As WGdiDisegnatore, ByVal v0 As Double, ByVal v1 As Double, ByVal all As G2d.Allineamento,
                                                       ByVal ang As Double, ByVal tr_rf As G2dTrasf, ByVal ssg As CadStileScalaGraduata) As Double
        'Imposta Font
        Dim fontalh As Single = CSng(LunghezzaFoglioDaStile(ssg.Testo.Altezza, ssg.DimensioniStile, tr_rf.MatScalaMediata))
        Dim fontsa As Drawing.Font = dis.CreaFont(ssg.Testo.NomeFont, fontalh)

        'Imposta Allineamento
        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)

        'Calcola Dimensione Tacche
        Dim dtac As Double = CalcEleScalaGraduataCalcolaDistanza(dis, fontsa, sf, ssg, ang, v0, v1, tr_rf.MatScalaMediata)

        fontsa.Dispose()
        sf.Dispose()

        Return dtac
    End Function
    ''' <summary>
    ''' Quadrilateral of label ind in tr_rf space: anchor from CalcEleScalaGraduataCalcolaTesto,
    ''' size measured on the formatted value vt(ind).
    ''' </summary>
    Friend Sub CalcEleScalaGraduataQuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal seg As G2dSegmento, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal pt() As G2dPunto, ByVal vt() As Double, ByVal ind As Integer, ByVal tr_rf As G2dTrasf, ByVal ssg As CadStileScalaGraduata, ByVal pq() As G2dPunto)
        Dim alchf As Single                                         'Altezza in Pixel del Testo
        Dim bastt, alltt, angtt As Double                           'Base e Altezza del Testo
        Dim ptes As G2dPunto                                        'G2d.Punto di Inserimento Testo
        Dim quat As G2dQuadrilatero                                 'Quadrilatero del Testo (non ruotato)

        'Calcola Distanza Reale Testo-Linea
        Dim dtl As Double = LunghezzaRealeDaStile(ssg.DistanzaTestoLinea, ssg.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punto Iniziale del Testo
        CalcEleScalaGraduataCalcolaTesto(seg.p0, seg.p1, pt(ind), all, ang, dtl, angtt, ptes)

        'Calcola Punti del Quadrilatero del Testo
        ptes = tr_rf.Trasforma(ptes)

        'Imposta Font
        alchf = CSng(LunghezzaFoglioDaStile(ssg.Testo.Altezza, ssg.DimensioniStile, tr_rf.MatScalaMediata))
        Dim fontsa As Drawing.Font = dis.CreaFont(ssg.Testo.NomeFont, alchf)

        'Imposta Allineamento
        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)

        'Calcola Geometria del Quadrilatero del Testo
        Dim tescq As String = CalcEleScalaGraduataStringa(vt(ind), ssg)
        dis.InfoTestoDimensioni(fontsa, sf, tescq, bastt, alltt)

        fontsa.Dispose()
        sf.Dispose()

        quat = New G2dQuadrilatero(ptes, bastt, alltt, all, angtt)
        pq(0) = quat(0)
        pq(1) = quat(1)
        pq(2) = quat(2)
        pq(3) = quat(3)
    End Sub
#End Region

#Region "Testo"
    ''' <summary>
    ''' Quadrilateral of a plain text in tr_rf space, measured with the style's bold, italic and
    ''' underline settings, which CreaFontDati also applies when drawing.
    ''' </summary>
    Friend Sub CalcEleTestoQuadriCirc(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal txt As String, ByVal all As G2d.Allineamento, ByVal ang As Double,
                                      ByVal tr_rf As G2dTrasf, ByVal cstte As CadStileTesto, ByVal pq() As G2dPunto)

        pq(0) = tr_rf.Trasforma(p0)

        'Calcola Geometria del Quadrilatero
        Dim alchf As Single = CSng(LunghezzaFoglioDaStile(cstte.Testo.Altezza, cstte.DimensioniStile, tr_rf.MatScalaMediata))
        Dim bas, alt As Double
        Dim font As Drawing.Font = dis.CreaFont(cstte.Testo.NomeFont, alchf, cstte.Testo.Grassetto, cstte.Testo.Corsivo, cstte.Testo.Sottolineato)
        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)
        dis.InfoTestoDimensioni(font, sf, txt, bas, alt)
        font.Dispose()
        sf.Dispose()
        Dim quat As G2dQuadrilatero = New G2dQuadrilatero(pq(0), bas, alt, all, ang)
        pq(0) = quat(0)
        pq(1) = quat(1)
        pq(2) = quat(2)
        pq(3) = quat(3)

    End Sub
#End Region

#Region "Immagine"
    ''' <summary>
    ''' Inner rectangle of an unrotated box after margins, as corner (xmar, ymar) and size (bmar,
    ''' amar). Example: base 10 with left 3 and right 2 gives x0 + 3 and width 5; margins 6 + 6
    ''' exceed 10, so x is centred at x0 + 5 with width 0. Heights follow the same rule, starting
    ''' from the lower margin.
    ''' </summary>
    Friend Sub CalcEleCasellaTestoMargini(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal marg As G2d.MarginiRett, ByRef xmar As Double, ByRef ymar As Double, ByRef bmar As Double, ByRef amar As Double)
        'Calcola Margini
        If (marg.Sinistro + marg.Destro) > bas Then                         'Uguali Nulli
            xmar = p0.x + 0.5 * bas
            bmar = 0.0
        Else                                                                    'Traslazione Singola
            xmar = p0.x + marg.Sinistro
            bmar = bas - marg.Sinistro - marg.Destro
        End If
        If (marg.Superiore + marg.Inferiore) > alt Then                     'Uguali Nulli
            ymar = p0.y + 0.5 * alt
            amar = 0.0
        Else                                                                    'Traslazione Singola
            ymar = p0.y + marg.Inferiore
            amar = alt - marg.Inferiore - marg.Superiore
        End If
    End Sub
    ''' <summary>
    ''' Rotated counterpart of CalcEleCasellaTestoMargini: the four corners of the inner rectangle,
    ''' in the order bottom-left, bottom-right, top-right, top-left in box coordinates, each moved
    ''' from p0 along the rotated base and height directions.
    ''' </summary>
    Friend Sub CalcEleCasellaTestoPuntiMargini(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal ang As Double, ByVal marg As G2d.MarginiRett, ByVal pp() As G2dPunto)
        Dim ub As New G2dVettore(1, 0)
        Dim ua As New G2dVettore(0, 1)
        ub.Ruota(ang)
        ua.Ruota(ang)

        ' All four corners start at p0 and are shifted first along ub, then along ua.
        pp(0) = p0 : pp(1) = p0 : pp(2) = p0 : pp(3) = p0
        'Calcola G2d.Punti del Rettangolo con Margini
        If (marg.Sinistro + marg.Destro) > bas Then                         'Uguali Nulli    
            pp(0).Somma(ub, 0.5 * bas)
            pp(1).Somma(ub, 0.5 * bas)
            pp(2).Somma(ub, 0.5 * bas)
            pp(3).Somma(ub, 0.5 * bas)
        Else                                                                            'Traslazione Singola
            pp(0).Somma(ub, marg.Sinistro)
            pp(1).Somma(ub, bas - marg.Destro)
            pp(2).Somma(ub, bas - marg.Destro)
            pp(3).Somma(ub, marg.Sinistro)
        End If
        If (marg.Superiore + marg.Inferiore) > alt Then                     'Uguali Nulli
            pp(0).Somma(ua, 0.5 * alt)
            pp(1).Somma(ua, 0.5 * alt)
            pp(2).Somma(ua, 0.5 * alt)
            pp(3).Somma(ua, 0.5 * alt)
        Else                                                                    'Traslazione Singola
            pp(0).Somma(ua, marg.Inferiore)
            pp(1).Somma(ua, marg.Inferiore)
            pp(2).Somma(ua, alt - marg.Superiore)
            pp(3).Somma(ua, alt - marg.Superiore)
        End If

    End Sub
    ''' <summary>
    ''' Bounding quadrilateral of the whole box, margins ignored.
    ''' </summary>
    Friend Function CalcEleCasellaTestoQuadrilateroContorno(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal ang As Double) As G2dQuadrilatero
        Dim pr(0 To 3) As G2dPunto
        CalcEleCasellaTestoPuntiContorno(p0, bas, alt, ang, pr)
        Return New G2dQuadrilatero(pr(0), pr(1), pr(2), pr(3))
    End Function
    ''' <summary>
    ''' Swaps left with right and top with bottom, keeping centre values; used before
    ''' TestoRettangolo in DisegnaCasellaTesto and before ScriviTesto in EsportaCasellaTesto.
    ''' </summary>
    Private Function CalcEleCasellaTestoAllineamento(ByVal all As G2d.Allineamento) As G2d.Allineamento
        Dim ris As G2d.Allineamento = all
        Select Case all.AllinOr
            Case G2d.AllinOriz.Sinistra
                ris.AllinOr = G2d.AllinOriz.Destra
            Case G2d.AllinOriz.Destra
                ris.AllinOr = G2d.AllinOriz.Sinistra
        End Select
        Select Case all.AllinVe
            Case G2d.AllinVert.Sopra
                ris.AllinVe = G2d.AllinVert.Sotto
            Case G2d.AllinVert.Sotto
                ris.AllinVe = G2d.AllinVert.Sopra
        End Select
        Return ris
    End Function
    ''' <summary>
    ''' Picks the anchor on the inner rectangle pm and returns the swapped alignment to use there:
    ''' Sinistra starts from pm(0), Destra from pm(1), centre from the midpoint of the bottom edge;
    ''' Sopra then adds the whole height vector pm(0)-pm(3), centre half of it, Sotto nothing.
    ''' </summary>
    Private Sub CalcEleCasellaTestoAllineamento(ByVal all As G2d.Allineamento, ByVal pm() As G2dPunto, ByRef pt As G2dPunto, ByRef alt As G2d.Allineamento)
        Dim uos As G2dVettore

        'Inverte Allineamenti
        alt = all
        Select Case all.AllinOr
            Case G2d.AllinOriz.Sinistra
                pt = pm(0)
                alt.AllinOr = G2d.AllinOriz.Destra
            Case G2d.AllinOriz.Destra
                pt = pm(1)
                alt.AllinOr = G2d.AllinOriz.Sinistra
            Case Else
                pt = G2d.PuntoMedio(pm(0), pm(1), 0.5)
        End Select
        Select Case all.AllinVe
            Case G2d.AllinVert.Sopra
                uos = New G2dVettore(pm(0), pm(3))
                alt.AllinVe = G2d.AllinVert.Sotto
            Case G2d.AllinVert.Sotto
                uos = New G2dVettore(0.0, 0.0)
                alt.AllinVe = G2d.AllinVert.Sopra
            Case Else
                uos = New G2dVettore(pm(0), pm(3))
                uos.MoltScal(0.5)
        End Select
        pt.Somma(uos)

    End Sub
    ''' <summary>
    ''' Rebuilds the font with a height factor so the text fits the box: rab and ral are box / text
    ''' for width and height, applied per mode and the smaller used. Example: box 100 x 20, text 200
    ''' x 10 with Restringi gives 0.5 and 1, so 0.5. The incoming font is disposed; callers must use
    ''' the returned one.
    ''' </summary>
    Private Function CalcEleCasellaTestoAdattaFont(ByVal dis As WGdiDisegnatore, ByVal fo As Drawing.Font, ByVal sf As Drawing.StringFormat, ByVal txt As String, ByVal ada As MCAdattamento, ByVal bas As Double, ByVal alt As Double, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal cstte As CadStileTesto, opzd As OpzDisegno) As Drawing.Font
        Dim bat, alt_ As Double

        'Calcola Dimensioni Real-Foglio del Testo
        dis.InfoTestoDimensioni(fo, sf, txt, bat, alt_)
        Dim rab As Double = 1.0             'Rapporto di Scala Base
        ' A text measured with no width or no height leaves that ratio at 1.
        If (bat > Double.Epsilon) Then
            ' Select Case matches exact values: Restringi applies only ratios below 1, Allarga
            ' only above 1, Adatta always, and Nessuno leaves 1.
            Select Case ada
                Case MCAdattamento.Restringi
                    If (bat > bas) Then
                        rab = bas / bat
                    End If
                Case MCAdattamento.Allarga
                    If (bat < bas) Then
                        rab = bas / bat
                    End If
                Case MCAdattamento.Adatta
                    rab = bas / bat
            End Select
        End If
        Dim ral As Double = 1.0             'Rapporto di Scala Altezza
        If (alt_ > Double.Epsilon) Then
            Select Case ada
                Case MCAdattamento.Restringi
                    If (alt_ > alt) Then
                        ral = alt / alt_
                    End If
                Case MCAdattamento.Allarga
                    If (alt_ < alt) Then
                        ral = alt / alt_
                    End If
                Case MCAdattamento.Adatta
                    ral = alt / alt_
            End Select
        End If

        'Modifica Altezza Font
        fo.Dispose()
        ' The font is rebuilt from the style rather than from fo, so bold, italic and underline
        ' come from cstte.
        fo = CreaFontDati(cstte.Testo, dis, cstte.DimensioniStile, tr_rf, tr_fd, opzd, CSng(Math.Min(rab, ral)))
        CalcEleCasellaTestoAdattaFont = fo

    End Function
#End Region

#Region "Stili"
    ''' <summary>
    ''' Style units to sheet units: sheet-sized styles are already on the sheet (factor 1),
    ''' real-sized styles are multiplied by srf.
    ''' </summary>
    Friend Function FattoreFoglioDaStile(ByVal ds As DimensioniStile, ByVal srf As Double) As Double
        Select Case ds
            Case DimensioniStile.DimensioniFoglio : Return 1.0
            Case Else : Return srf
        End Select
    End Function
    ''' <summary>
    ''' Style units to real units: real-sized styles need factor 1, sheet-sized styles divide by
    ''' srf. Example: srf = 0.01, a 2.5 sheet-unit arrow becomes 2.5 / 0.01 = 250 real units.
    ''' </summary>
    Friend Function FattoreRealeDaStile(ByVal ds As DimensioniStile, ByVal srf As Double) As Double
        Select Case ds
            Case DimensioniStile.DimensioniFoglio : Return 1.0 / srf
            Case Else : Return 1.0
        End Select
    End Function
    Friend Function LunghezzaFoglioDaStile(ByVal ls As Double, ByVal ds As DimensioniStile, ByVal srf As Double) As Double
        Return ls * FattoreFoglioDaStile(ds, srf)
    End Function
    ''' <summary>
    ''' Callers pass tr_rf.MatScalaMediata as srf.
    ''' </summary>
    Friend Function LunghezzaRealeDaStile(ByVal ls As Double, ByVal ds As DimensioniStile, ByVal srf As Double) As Double
        Return ls * FattoreRealeDaStile(ds, srf)
    End Function
#End Region

#End Region

#Region "Disegna Elementi"

#Region "Crea Tratto"
    ''' <summary>
    ''' Chooses the display color: state overrides first (NonValido red, NodiBloccati translucent
    ''' light gray, Selezionato gray unless ignored), otherwise the input color, turned gray under
    ''' LivelliDiGrigio. With cs True a color identical to the background is complemented so it
    ''' stays visible.
    ''' </summary>
    Private Function CreaColor(ByVal col As Color, ByVal cs As Boolean, ByVal opzd As OpzDisegno) As Color

        'Determina Sovrapposizioni Priorità di Colori
        If (opzd.StatoElemento And EleStato.NonValido) = EleStato.NonValido Then
            CreaColor = Color.Red
        ElseIf (opzd.StatoElemento And EleStato.NodiBloccati) = EleStato.NodiBloccati Then
            ' Alpha 200 makes blocked elements partly transparent.
            CreaColor = Color.FromArgb(200, 200, 200, 200)
        ElseIf (Not opzd.OpzioniVista.IgnoraStatoSelezionato) AndAlso (opzd.StatoElemento And EleStato.Selezionato) = EleStato.Selezionato Then
            CreaColor = Color.Gray
        Else
            If opzd.OpzioniVista.LivelliDiGrigio Then
                ' GetBrightness is the HSL lightness in 0 to 1; pure red (255,0,0) has 0.5, and
                ' CByte(127.5) rounds to even, giving gray 128.
                Dim lum As Single = col.GetBrightness
                Dim b255 As Byte = CByte(255 * lum)
                CreaColor = Color.FromArgb(col.A, b255, b255, b255)
            Else
                CreaColor = col
            End If
        End If
        If cs Then
            ' The ARGB comparison includes alpha; Not on each Byte channel gives 255 minus it, so
            ' white on a white background becomes black while alpha is kept.
            If (CreaColor.ToArgb = opzd.ColoreSfondo.ToArgb) Then
                CreaColor = Color.FromArgb(CreaColor.A, Not CreaColor.R, Not CreaColor.G, Not CreaColor.B)
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds the stroke pen: width from the style, converted to device units and clamped to the
    ''' view limits, then either a solid color or a brush-filled pen, dashed by cdl. State overrides
    ''' replace the color with a dotted pen of the override color.
    ''' </summary>
    Private Function CreaPenDati(ByVal cdl As CadDatiTratto, ByVal uda As Boolean, ByVal cda As CadDatiTinta,
                                 ByVal col As Color, ByVal dis As WGdiDisegnatore, ByVal ds As DimensioniStile,
                                 ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal lim As G2dRett, ByVal opzd As OpzDisegno) As Drawing.Pen

        'Calcola Spessore del Tratto
        Dim spe As Single = 1.0F
        Dim snr As Single = 1.0F                                  'Spessore Normalizzatore

        ' Styles with no width, or IgnoraSpessori, use the default width and leave the dash
        ' normaliser at 1.
        If (opzd.OpzioniVista.IgnoraSpessori) OrElse (cdl.Spessore < Single.Epsilon) Then
            spe = opzd.OpzioniVista.SpessorePredefinito
        Else

            'Calcolo
            snr = 1.0F / cdl.Spessore
            spe = CSng(LunghezzaFoglioDaStile(cdl.Spessore, ds, tr_rf.MatScalaMediata))
            ' The sheet width goes to device units through the scalar overload of tr_fd.
            spe = CSng(tr_fd.Trasforma(spe))
            If spe < opzd.OpzioniVista.SpessoreMinimo Then
                snr = snr * spe / opzd.OpzioniVista.SpessoreMinimo
                spe = opzd.OpzioniVista.SpessoreMinimo
            ElseIf spe > opzd.OpzioniVista.SpessoreMassimo Then
                snr = snr * spe / opzd.OpzioniVista.SpessoreMassimo
                spe = opzd.OpzioniVista.SpessoreMassimo
            End If
        End If

        'Crea Penna
        Dim scol As Color

        'Determina Sovrapposizioni Priorità di Colori
        If (opzd.StatoElemento And EleStato.NonValido) = EleStato.NonValido Then
            ' Override colors still pass through CreaColor with cs True, so a red override on a
            ' red background is complemented.
            scol = CreaColor(Color.Red, True, opzd)
            Return dis.CreaPennaColore(scol, spe, Drawing.Drawing2D.DashStyle.Dot)
        ElseIf (opzd.StatoElemento And EleStato.NodiBloccati) = EleStato.NodiBloccati Then
            scol = CreaColor(Color.FromArgb(200, 200, 200, 200), True, opzd)
            Return dis.CreaPennaColore(scol, spe, Drawing.Drawing2D.DashStyle.Dot)
        ElseIf (Not opzd.OpzioniVista.IgnoraStatoSelezionato) AndAlso (opzd.StatoElemento And EleStato.Selezionato) = EleStato.Selezionato Then
            scol = CreaColor(Color.Gray, True, opzd)
            Return dis.CreaPennaColore(scol, spe, Drawing.Drawing2D.DashStyle.Dot)
        ElseIf uda Then
            Dim br As Drawing.Brush = CreaBrushDati(cda, True, True, col, dis, tr_fd, lim, opzd)
            If cdl.Continuo Then
                Return dis.CreaPennaPennello(spe, br)
            Else
                Return dis.CreaPennaPennello(spe, br, Drawing.Drawing2D.DashStyle.Custom, cdl(snr))
            End If
        Else
            col = CreaColor(col, True, opzd)
            If cdl.Continuo Then
                Return dis.CreaPennaColore(col, spe)
            Else
                Return dis.CreaPennaColore(col, spe, Drawing.Drawing2D.DashStyle.Custom, cdl(snr))
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a fill brush. State overrides give hatches in the override color; without uda a solid
    ''' brush of col; otherwise cda.Tipo picks a solid, hatch, two-color hatch, linear gradient or
    ''' tile brush. cs reaches CreaColor only in the calls that pass it on.
    ''' </summary>
    Private Function CreaBrushDati(ByVal cda As CadDatiTinta, ByVal uda As Boolean, ByVal cs As Boolean, ByVal col As Color,
                                   ByVal dis As WGdiDisegnatore, ByVal tr_fd As G2dTrasf, ByVal lim As G2dRett, ByVal opzd As OpzDisegno) As Drawing.Brush

        'Determina Sovrapposizioni Priorità di Colori
        If (opzd.StatoElemento And EleStato.NonValido) = EleStato.NonValido Then
            Dim scol = CreaColor(Color.Red, True, opzd)
            Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.DiagonalCross, scol)
        ElseIf (opzd.StatoElemento And EleStato.NodiBloccati) = EleStato.NodiBloccati Then
            Dim scol = CreaColor(Color.FromArgb(200, 200, 200, 200), True, opzd)
            Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent20, scol)
        ElseIf (Not opzd.OpzioniVista.IgnoraStatoSelezionato) AndAlso (opzd.StatoElemento And EleStato.Selezionato) = EleStato.Selezionato Then
            Dim scol = CreaColor(Color.Gray, True, opzd)
            Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Cross, scol)
        ElseIf Not uda Then
            col = CreaColor(col, cs, opzd)
            Return dis.CreaPennelloColore(col)
        Else
            Select Case cda.Tipo
                Case CadDatiTinta.TipoRetino.Colore
                    Dim scol As Color = CreaColor(cda.Colore, cs, opzd)
                    Return dis.CreaPennelloColore(scol)
                Case CadDatiTinta.TipoRetino.Motivo

                    ' The one-color hatch always asks for background inversion; the two-color
                    ' hatch below never does.
                    Dim col0 As Color = CreaColor(cda.MotivoColore, True, opzd)
                    ' Grid styles from Larga to Fine map to Percent10 up to Percent90, so Fine is
                    ' the densest; unknown styles fall back to Cross.
                    Select Case cda.MotivoStile
                        Case CadDatiTinta.StileMotivo.Croce : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Cross, col0)
                        Case CadDatiTinta.StileMotivo.CroceDiagonale : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.DiagonalCross, col0)
                        Case CadDatiTinta.StileMotivo.DiagonaleAvanti : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.ForwardDiagonal, col0)
                        Case CadDatiTinta.StileMotivo.DiagonaleIndietro : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.BackwardDiagonal, col0)
                        Case CadDatiTinta.StileMotivo.Orizzontale : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Horizontal, col0)
                        Case CadDatiTinta.StileMotivo.Verticale : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Vertical, col0)
                        Case CadDatiTinta.StileMotivo.GrigliaLarga : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent10, col0)
                        Case CadDatiTinta.StileMotivo.GrigliaMedioLarga : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent25, col0)
                        Case CadDatiTinta.StileMotivo.GrigliaMedia : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent50, col0)
                        Case CadDatiTinta.StileMotivo.GrigliaMedioFine : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent75, col0)
                        Case CadDatiTinta.StileMotivo.GrigliaFine : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent90, col0)
                        Case Else : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Cross, col0)
                    End Select

                Case CadDatiTinta.TipoRetino.MotivoEColore

                    Dim col0 As Color = CreaColor(cda.MotivoColore, False, opzd)
                    Dim col1 As Color = CreaColor(cda.Colore, False, opzd)
                    Select Case cda.MotivoStile
                        Case CadDatiTinta.StileMotivo.Croce : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Cross, col0, col1)
                        Case CadDatiTinta.StileMotivo.CroceDiagonale : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.DiagonalCross, col0, col1)
                        Case CadDatiTinta.StileMotivo.DiagonaleAvanti : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.ForwardDiagonal, col0, col1)
                        Case CadDatiTinta.StileMotivo.DiagonaleIndietro : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.BackwardDiagonal, col0, col1)
                        Case CadDatiTinta.StileMotivo.Orizzontale : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Horizontal, col0, col1)
                        Case CadDatiTinta.StileMotivo.Verticale : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Vertical, col0, col1)
                        Case CadDatiTinta.StileMotivo.GrigliaLarga : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent10, col0, col1)
                        Case CadDatiTinta.StileMotivo.GrigliaMedioLarga : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent25, col0, col1)
                        Case CadDatiTinta.StileMotivo.GrigliaMedia : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent50, col0, col1)
                        Case CadDatiTinta.StileMotivo.GrigliaMedioFine : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent75, col0, col1)
                        Case CadDatiTinta.StileMotivo.GrigliaFine : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Percent90, col0, col1)
                        Case Else : Return dis.CreaPennelloMotivo(Drawing.Drawing2D.HatchStyle.Cross, col0, col1)
                    End Select

                ' The gradient axis passes through the centre of lim at GradLinAngolo degrees and
                ' is clipped to lim, so the colors run edge to edge. Without two crossing points
                ' the ends are the centre minus and plus half the diagonal; an empty lim keeps the
                ' default ends (0,0)-(1,1).
                Case CadDatiTinta.TipoRetino.GradienteLineare
                    Dim pgi As G2dPunto = New G2dPunto(0.0, 0.0)
                    Dim pgf As G2dPunto = New G2dPunto(1.0, 1.0)
                    Dim rap As Double = 0.5 * lim.Diagonale
                    If (rap > 0) Then
                        Dim ub As New G2dVettore(rap, 0.0)
                        ub.Ruota(cda.GradLinAngolo * Math.PI / 180.0)
                        Dim ptr As G2dPunto = lim.PMed
                        Dim tag As Integer = G2d.TagliaRettaRett(ptr, ub, lim.PMin, lim.PMax, pgi, pgf, False)
                        If (tag <> 2) Then
                            pgi = New G2dPunto(ptr, ub, -1.0)
                            pgf = New G2dPunto(ptr, ub)
                        End If
                    End If
                    Return dis.CreaPennelloGradLin(CSng(pgi.x), CSng(pgi.y), CreaColor(cda.GradLinColore0, False, opzd), CSng(pgf.x), CSng(pgf.y), CreaColor(cda.GradLinColore1, False, opzd))

                Case CadDatiTinta.TipoRetino.Piastrellato
                    ' The tile origin is the corner of lim with minimum x and maximum y; the scale
                    ' is the tile scale times tr_fd's mean scale, so tiles grow with the zoom.
                    Dim coin As G2dPunto = lim.PMin
                    Dim pimm As New G2dPunto(coin.x, lim.PMax.y)
                    Dim ang As Single = cda.PiastrellaAngolo
                    Dim sca As Single = cda.PiastrellaScala * CSng(tr_fd.MatScalaMediata)
                    Return dis.CreaPennelloImmagine(Piastrella(cda.Piastrella, dis), CSng(pimm.x), CSng(pimm.y), sca, ang)

                Case CadDatiTinta.TipoRetino.PiastrellaEColore

                    Dim scol As Color = CreaColor(cda.Colore, False, opzd)
                    Dim coin As G2dPunto = lim.PMin
                    Dim pimp As New G2dPunto(coin.x, lim.PMax.y)
                    Dim ang As Single = cda.PiastrellaAngolo
                    Dim sca As Single = cda.PiastrellaScala * CSng(tr_fd.MatScalaMediata)

                    ' Tile over a color: the tile is copied, the copy cleared to the color and the
                    ' tile drawn on it, so transparent parts show the color; the loaded image is
                    ' disposed and the copy goes into the brush.
                    Dim imma As Drawing.Image = Piastrella(cda.Piastrella, dis)
                    Dim immp As Drawing.Image = New Drawing.Bitmap(imma)
                    Dim grap As Drawing.Graphics = Drawing.Graphics.FromImage(immp)
                    grap.Clear(scol)
                    grap.DrawImage(imma, 0, 0)
                    grap.Dispose()
                    imma.Dispose()
                    Return dis.CreaPennelloImmagine(immp, CSng(pimp.x), CSng(pimp.y), sca, ang)

                Case Else
                    Dim scol As Color = CreaColor(cda.Colore, cs, opzd)
                    Return dis.CreaPennelloColore(scol)

            End Select
        End If
    End Function
    ''' <summary>
    ''' Font height: style height to sheet units, through tr_fd to device units, times salt. A
    ''' height at or below Single.Epsilon is replaced by a tiny positive value, so font creation
    ''' gets a positive size.
    ''' </summary>
    Private Function CreaFontDati(ByVal cdg As CadDatiGlifo, ByVal dis As WGdiDisegnatore, ByVal ds As DimensioniStile,
                                  ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As OpzDisegno, salt As Single) As Drawing.Font

        Dim alch As Single = CSng(LunghezzaFoglioDaStile(cdg.Altezza, ds, tr_rf.MatScalaMediata))
        alch = CSng(tr_fd.Trasforma(alch)) * salt
        If (alch <= Single.Epsilon) Then alch = 1.4E-44F
        Return dis.CreaFont(cdg.NomeFont, alch, cdg.Grassetto, cdg.Corsivo, cdg.Sottolineato)
    End Function
    Private Function Piastrella(ByVal tp As Risorse.NomeImmagine, ByVal dis As WGdiDisegnatore) As Drawing.Image
        Piastrella = Risorse.CaricaImmagine(tp)
    End Function
#End Region

#Region "Disegno"
    ''' <summary>
    ''' Maps both ends real to sheet to device and draws one line; the pen's brush area is the
    ''' segment's device bounding box.
    ''' </summary>
    Public Sub DisegnaSegmento(ByVal dis As WGdiDisegnatore, ByVal seg As G2dSegmento, ByVal tr_rf As G2dTrasf, _
                               ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal csttr As CadStileTratto, ByVal opzd As OpzDisegno)
        Dim p0, p1 As G2dPunto
        Dim pen As Drawing.Pen

        If Not csttr.Visibile Then Exit Sub

        p0 = tr_fd.Trasforma(tr_rf.Trasforma(seg.p0))
        p1 = tr_fd.Trasforma(tr_rf.Trasforma(seg.p1))
        pen = CreaPenDati(csttr.Tratto, csttr.UsaRiempimento, csttr.Riempimento, col, dis, csttr.DimensioniStile, tr_rf, tr_fd, New G2dRett(p0, p1), opzd)
        dis.Linea(pen, p0.x, p0.y, p1.x, p1.y)
        pen.Dispose()

    End Sub
    ''' <summary>
    ''' Needs at least two vertices. Vertices go through both transforms into PointF; lim is the
    ''' polyline's bounds transformed the same way, for brush-filled pens.
    ''' </summary>
    Public Sub DisegnaPolilinea(ByVal dis As WGdiDisegnatore, ByVal pol As G2dPolilinea, ByVal tr_rf As G2dTrasf,
                                ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal csttr As CadStileTratto, ByVal opzd As OpzDisegno)
        If Not csttr.Visibile OrElse pol Is Nothing OrElse pol.NumVertici < 2 Then Exit Sub
        Dim pts(pol.NumVertici - 1) As Drawing.PointF
        For i As Integer = 0 To pol.NumVertici - 1
            Dim p As G2dPunto = tr_fd.Trasforma(tr_rf.Trasforma(pol(i)))
            pts(i) = New Drawing.PointF(CSng(p.x), CSng(p.y))
        Next
        Dim lim As G2dRett = pol.Limiti
        lim.Trasforma(tr_rf, tr_fd)
        Dim pen As Drawing.Pen = CreaPenDati(csttr.Tratto, csttr.UsaRiempimento, csttr.Riempimento, col, dis, csttr.DimensioniStile, tr_rf, tr_fd, lim, opzd)
        dis.Polilinea(pen, pts)
        pen.Dispose()
    End Sub
    ''' <summary>
    ''' Fill first, then border, so the outline lies over the fill; cstre.Visibile controls the fill
    ''' and csttr.Visibile only the border.
    ''' </summary>
    Public Sub DisegnaPoligono(ByVal dis As WGdiDisegnatore, ByVal pol As G2dPoligono, ByVal tr_rf As G2dTrasf,
                               ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino, ByVal opzd As OpzDisegno)
        If pol Is Nothing OrElse pol.NumVertici < 2 Then Exit Sub
        Dim pts(pol.NumVertici - 1) As Drawing.PointF
        For i As Integer = 0 To pol.NumVertici - 1
            Dim p As G2dPunto = tr_fd.Trasforma(tr_rf.Trasforma(pol(i)))
            pts(i) = New Drawing.PointF(CSng(p.x), CSng(p.y))
        Next
        Dim lim As G2dRett = pol.Limiti
        lim.Trasforma(tr_rf, tr_fd)
        If cstre.Visibile Then
            Dim brs As Drawing.Brush = CreaBrushDati(cstre.Riempimento, cstre.UsaRiempimento, False, col, dis, tr_fd, lim, opzd)
            dis.PoligonoPieno(brs, pts)
            brs.Dispose()
        End If
        If csttr.Visibile Then
            Dim pen As Drawing.Pen = CreaPenDati(csttr.Tratto, csttr.UsaRiempimento, csttr.Riempimento, col, dis, csttr.DimensioniStile, tr_rf, tr_fd, lim, opzd)
            dis.PoligonoBordo(pen, pts)
            pen.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Disegna nel pixel p di g il simbolo di lato d del tipo di punto trappola tt: quadrato per
    ''' i nodi, triangolo per i punti medi, croce per le intersezioni, angolo retto per le
    ''' perpendicolari, clessidra per i punti vicini, piu' per la griglia, cerchio per gli altri.
    ''' </summary>
    Public Sub DisegnaPuntoPix(ByVal g As Drawing.Graphics, ByVal p As Drawing.Point, ByVal d As Integer, ByVal tt As CadTipoTrappola, ByVal col As Color)
        ' Half size is at least 1 pixel: d = 7 gives h = 3 and a 6 x 6 pixel square.
        Dim h As Integer = Math.Max(1, d \ 2)
        ' Page unit and scale are switched to pixels so p and d are device pixels whatever the
        ' Graphics was set to; both are restored at the end.
        Dim opu As Drawing.GraphicsUnit = g.PageUnit
        Dim ops As Single = g.PageScale
        g.PageUnit = Drawing.GraphicsUnit.Pixel
        g.PageScale = 1
        Using pn As New Drawing.Pen(col, 1.0F)
            Select Case tt
                Case CadTipoTrappola.EleNodi, CadTipoTrappola.CosNodi
                    g.DrawRectangle(pn, p.X - h, p.Y - h, 2 * h, 2 * h)
                Case CadTipoTrappola.ElePuntiMedi
                    g.DrawPolygon(pn, New Drawing.Point() {New Drawing.Point(p.X - h, p.Y + h), New Drawing.Point(p.X + h, p.Y + h), New Drawing.Point(p.X, p.Y - h)})
                Case CadTipoTrappola.EleIntersezione, CadTipoTrappola.CosIntersezione, CadTipoTrappola.ProIntersezione,
                     CadTipoTrappola.GrigliaIntEle, CadTipoTrappola.GrigliaIntCos, CadTipoTrappola.GrigliaIntPro,
                     CadTipoTrappola.OrtogonaleIntEle, CadTipoTrappola.OrtogonaleIntGri
                    g.DrawLine(pn, p.X - h, p.Y - h, p.X + h, p.Y + h)
                    g.DrawLine(pn, p.X - h, p.Y + h, p.X + h, p.Y - h)
                Case CadTipoTrappola.ElePerpendicolare, CadTipoTrappola.CosPerpendicolare, CadTipoTrappola.ProPerpendicolare
                    ' Two polylines: an L of side 2h and a smaller inner L marking the right
                    ' angle.
                    g.DrawLines(pn, New Drawing.Point() {New Drawing.Point(p.X - h, p.Y - h), New Drawing.Point(p.X - h, p.Y + h), New Drawing.Point(p.X + h, p.Y + h)})
                    g.DrawLines(pn, New Drawing.Point() {New Drawing.Point(p.X - h, p.Y), New Drawing.Point(p.X, p.Y), New Drawing.Point(p.X, p.Y + h)})
                Case CadTipoTrappola.EleVicino, CadTipoTrappola.CosVicino
                    ' Vertices listed in Z order make the two diagonals cross, giving the
                    ' hourglass.
                    g.DrawPolygon(pn, New Drawing.Point() {New Drawing.Point(p.X - h, p.Y - h), New Drawing.Point(p.X + h, p.Y - h), New Drawing.Point(p.X - h, p.Y + h), New Drawing.Point(p.X + h, p.Y + h)})
                Case CadTipoTrappola.Griglia
                    g.DrawLine(pn, p.X - h, p.Y, p.X + h, p.Y)
                    g.DrawLine(pn, p.X, p.Y - h, p.X, p.Y + h)
                Case Else
                    g.DrawEllipse(pn, p.X - h, p.Y - h, 2 * h, 2 * h)
            End Select
        End Using
        g.PageUnit = opu
        g.PageScale = ops
    End Sub
    ''' <summary>
    ''' An infinite line is drawn only across the device area: origin and direction are transformed,
    ''' clipped against PixAreaLimiti, and nothing is drawn unless there are two crossing points.
    ''' Small circles of diameter 1 mark both ends at the edge.
    ''' </summary>
    Public Sub DisegnaRetta(ByVal dis As WGdiDisegnatore, ByVal ret As G2dRetta, ByVal tr_rf As G2dTrasf, _
                            ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal csttr As CadStileTratto, ByVal opzd As OpzDisegno)
        Dim pen As Drawing.Pen

        If Not csttr.Visibile Then Exit Sub

        Dim ori As G2dPunto                                             'Origine della Retta nello Spazio del Foglio
        Dim vet As G2dVettore                                           'Vettore della Retta nello Spazio del Foglio
        Dim xmi, ymi, xma, yma As Double                                'Limiti dello Spazio del Foglio
        Dim mmi, mma As G2dPunto                                        'Minimo e Massimo dello Spazio del Foglio
        Dim t0, t1 As G2dPunto                                          'Punti Intersezione della Retta Rispetto ai Limiti del Disegno
        Dim pie As Integer                                              'Parte intera delle Intersezioni

        'Verifica Intersezione Retta-Disegno
        ori = tr_fd.Trasforma(tr_rf.Trasforma(ret.p0))
        vet = tr_fd.Trasforma(tr_rf.Trasforma(ret.v0))
        dis.PixAreaLimiti(xmi, ymi, xma, yma)
        mmi = New G2dPunto(xmi, ymi)
        mma = New G2dPunto(xma, yma)
        pie = G2d.TagliaRettaRett(ori, vet, mmi, mma, t0, t1, False)
        If pie <> 2 Then Exit Sub

        pen = CreaPenDati(csttr.Tratto, csttr.UsaRiempimento, csttr.Riempimento, col, dis, csttr.DimensioniStile, tr_rf, tr_fd, New G2dRett(xmi, ymi, xma, yma), opzd)

        dis.Linea(pen, t0.x, t0.y, t1.x, t1.y)
        dis.CerchioBordo(pen, t0.x, t0.y, 1.0)
        dis.CerchioBordo(pen, t1.x, t1.y, 1.0)

        pen.Dispose()

    End Sub
    ''' <summary>
    ''' Arc drawn from centre, start and end points in device units; lim is the arc's own bounds
    ''' transformed the same way.
    ''' </summary>
    Public Sub DisegnaArco(ByVal dis As WGdiDisegnatore, ByVal arc As G2dArco, ByVal tr_rf As G2dTrasf, _
                           ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal csttr As CadStileTratto, ByVal opzd As OpzDisegno)
        Dim cen, pti, ptf As G2dPunto
        Dim lim As G2dRett

        If Not csttr.Visibile Then Exit Sub

        cen = arc.Centro
        pti = arc.PuntoIniziale
        ptf = arc.PuntoFinale
        lim = arc.Limiti

        cen = tr_fd.Trasforma(tr_rf.Trasforma(cen))
        pti = tr_fd.Trasforma(tr_rf.Trasforma(pti))
        ptf = tr_fd.Trasforma(tr_rf.Trasforma(ptf))
        lim.Trasforma(tr_rf, tr_fd)

        Dim pen As Drawing.Pen = CreaPenDati(csttr.Tratto, csttr.UsaRiempimento, csttr.Riempimento, col, dis, csttr.DimensioniStile, tr_rf, tr_fd, lim, opzd)

        dis.Arco(pen, cen.x, cen.y, pti.x, pti.y, ptf.x, ptf.y)

        pen.Dispose()

    End Sub
    ''' <summary>
    ''' Zero or negative diameters draw nothing. The diameter goes through the scalar overloads of
    ''' both transforms; the fill is drawn before the border.
    ''' </summary>
    Public Sub DisegnaCerchio(ByVal dis As WGdiDisegnatore, ByVal cer As G2dCerchio, ByVal tr_rf As G2dTrasf,
                              ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal csttr As CadStileTratto, cstre As CadStileRetino, ByVal opzd As OpzDisegno)
        Dim cen As G2dPunto
        Dim dia As Double
        Dim lim As G2dRett

        If cer.Diametro <= 0.0 Then Exit Sub

        cen = tr_fd.Trasforma(tr_rf.Trasforma(cer.Centro))
        dia = tr_fd.Trasforma(tr_rf.Trasforma(cer.Diametro))
        lim = cer.Limiti
        lim.Trasforma(tr_rf, tr_fd)

        If cstre.Visibile Then
            Dim brs As Drawing.Brush = CreaBrushDati(cstre.Riempimento, cstre.UsaRiempimento, False, col, dis, tr_fd, lim, opzd)
            dis.CerchioPieno(brs, cen.x, cen.y, dia)
            brs.Dispose()
        End If

        If csttr.Visibile Then
            Dim pen As Drawing.Pen = CreaPenDati(csttr.Tratto, csttr.UsaRiempimento, csttr.Riempimento, col, dis, csttr.DimensioniStile, tr_rf, tr_fd, lim, opzd)
            dis.CerchioBordo(pen, cen.x, cen.y, dia)
            pen.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' The anchor goes through both transforms; the angle is converted by rotating a unit vector
    ''' through tr_rf and reading its angle back, so a transform that rotates or mirrors also turns
    ''' the text. Brushes and border pen use the text's device bounding box.
    ''' </summary>
    Public Sub DisegnaTesto(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento,
                            ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal cstte As CadStileTesto, ByVal opzd As OpzDisegno)
        Dim bas, alt As Double
        Dim lim As G2dRett                                      'Limite di Testo
        Dim xtx, ytx As Double

        If Not cstte.Visibile Then Exit Sub

        Dim ptx As G2dPunto = tr_fd.Trasforma(tr_rf.Trasforma(p0))

        'Imposta Stile di Testo
        Dim atx As G2dVettore = New G2dVettore(1.0, 0.0)
        atx.Ruota(ang)
        atx = tr_rf.Trasforma(atx)
        ang = atx.Angolo

        ' Factor 1: plain text is never resized to fit.
        Dim font As Drawing.Font = CreaFontDati(cstte.Testo, dis, cstte.DimensioniStile, tr_rf, tr_fd, opzd, 1.0F)

        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)

        'Calcola Dimesioni di Ingombro
        Dim pti As New Drawing.PointF(CSng(ptx.x), CSng(ptx.y))
        dis.InfoTestoDimensioni(font, sf, pti, s, xtx, ytx, bas, alt)
        lim = New G2dRett(xtx, ytx, xtx + bas, ytx + alt)

        Dim brt As Drawing.Brush
        If cstte.UsaRiempimentoTesto Then
            ' cs is the opposite of UsaSfondo: text over its own background never gets the
            ' background inversion.
            brt = CreaBrushDati(cstte.RiempimentoTesto, True, Not cstte.UsaSfondo, col, dis, tr_fd, lim, opzd)
        Else
            brt = dis.CreaPennelloColore(CreaColor(col, Not cstte.UsaSfondo, opzd))
        End If
        Dim brs As Drawing.Brush = Nothing
        If cstte.UsaSfondo Then
            brs = CreaBrushDati(cstte.RiempimentoSfondo, True, False, col, dis, tr_fd, lim, opzd)
        End If
        Dim pnc As Drawing.Pen = Nothing
        If cstte.UsaBordo Then
            pnc = CreaPenDati(cstte.TrattoBordo, True, cstte.RiempimentoBordo, col, dis, cstte.DimensioniStile, tr_rf, tr_fd, lim, opzd)
        End If

        ' TestoPunto takes degrees; brs and pnc stay Nothing when background or border are off.
        dis.TestoPunto(font, sf, brt, brs, pnc, ptx.x, ptx.y, ang * 180 / Math.PI, s)

        font.Dispose()
        sf.Dispose()
        brt.Dispose()
        If (brs IsNot Nothing) Then brs.Dispose()
        If (pnc IsNot Nothing) Then pnc.Dispose()

    End Sub
    ''' <summary>
    ''' Computes the whole dimension in real units (projections, extensions, arrows, line between
    ''' arrows, text anchor), then transforms the points, builds pens, font and brushes, and draws
    ''' extension lines, dimension line, text and arrows in that order. DisegnaSoloTesto leaves only
    ''' the text.
    ''' </summary>
    Public Sub DisegnaQuota(ByVal dis As WGdiDisegnatore, _
                            ByVal pl0 As G2dPunto, ByVal pl1 As G2dPunto, ByVal ptes As G2dPunto, _
                            ByVal s As String, ByVal taq As TipoQuota, ByVal all As G2d.Allineamento, _
                            ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal cstqu As CadStileQuota, ByVal opzd As OpzDisegno)

        Dim ang As Double                                           'Angolo del Testo
        Dim brsf As Drawing.Brush                                   'Brush dello Sfondo del Testo
        Dim brto As Drawing.Brush                                   'Brush del Testo
        Dim clein, cless As Boolean                                 'Esistenza delle Linee di Estensione Iniziale e Finale
        Dim lte, ltm As Double                                      'Distanza e Lunghezza Massima di Estensione
        Dim lpf As Double                                           'Lunghezza della Punta di Freccia
        Dim dtl As Double                                           'Distanza Testo-Linea
        Dim btr, atr As Double                                      'Base del Testo e Lunghezza Disponibile
        Dim fotl As Drawing.Font                                    'Stile Simbolo del Testo (disposto)
        Dim btx, atx As Double                                      'Base e Altezza dell'Ingombro del Testo
        Dim lim As G2dRett
        Dim lunt As Double                                          'Lunghezza del Testo (non trasformata)
        Dim xtx, ytx As Double
        Dim dcopt(0 To 1) As G2dPunto                               'Punti lungo Direzione Quota
        Dim pini(0 To 1) As G2dPunto                                'Punti Iniziali delle Linee di Estensione
        Dim pff(0 To 3) As G2dPunto                                 'Punti della Freccia Finale
        Dim pfi(0 To 3) As G2dPunto                                 'Punti della Freccia Iniziale
        Dim pli(0 To 1) As G2dPunto                                 'Punti della Linea di Quota
        Dim pncr, pnes, pnln As Drawing.Pen                         'Penne del Bordo Testo, delle Estensioni e della Linea
        Dim ptx As G2dPunto                                         'Punto di Inserimento del Testo
        Dim depe(0 To 1) As G2dPunto                                'Punti su Direzione Estensioni

        If Not cstqu.Visibile Then Exit Sub

        'Calcola Punti della Quota
        CalcEleQuotaCalcolaPunti(pl0, pl1, ptes, taq, dcopt, depe)

        'Calcola Linee di Estensione
        lte = LunghezzaRealeDaStile(cstqu.DistanzaEstensione, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
        ltm = LunghezzaRealeDaStile(cstqu.LunghezzaMaxEstensione, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
        ' Reset before the call, which writes both flags.
        clein = False
        cless = False
        CalcEleQuotaCalcolaEstensione(lte, ltm, dcopt, depe, pini, clein, cless)

        'Punto Iniziale e Finale della Punta delle Frecce
        lpf = LunghezzaRealeDaStile(cstqu.DimensioniPuntaFreccia, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
        If Not cstqu.DisegnaSoloTesto Then
            CalcEleFrecceIniFin(lpf, depe(0), depe(1), cstqu.StilePuntaFreccia, cstqu.StilePuntaFreccia, pfi, pff)
        Else
            CalcEleFrecceIniFin(lpf, depe(0), depe(1), cstqu.StilePuntaFreccia, TipoPuntaFreccia.Nessuno, pfi, pff)
        End If

        'Linea di Quota
        CalcEleQuotaCalcolaLinea(depe, pfi, pff, pli)

        'Punto, Angolo, Allineamento per la Disposizione del Testo
        dtl = LunghezzaRealeDaStile(cstqu.DistanzaTestoLinea, cstqu.DimensioniStile, tr_rf.MatScalaMediata)
        ' all is passed both as input and as output alignment, so afterwards it holds the
        ' alignment CalcEleQuotaCalcolaTesto returns.
        CalcEleQuotaCalcolaTesto(dtl, all, dcopt, depe, pli, pfi, pff, ptx, ang, all, lunt)

        'Trasforma Dati
        depe(0) = tr_fd.Trasforma(tr_rf.Trasforma(depe(0)))
        depe(1) = tr_fd.Trasforma(tr_rf.Trasforma(depe(1)))
        dcopt(0) = tr_fd.Trasforma(tr_rf.Trasforma(dcopt(0)))
        dcopt(1) = tr_fd.Trasforma(tr_rf.Trasforma(dcopt(1)))
        pli(0) = tr_fd.Trasforma(tr_rf.Trasforma(pli(0)))
        pli(1) = tr_fd.Trasforma(tr_rf.Trasforma(pli(1)))
        pini(0) = tr_fd.Trasforma(tr_rf.Trasforma(pini(0)))
        pini(1) = tr_fd.Trasforma(tr_rf.Trasforma(pini(1)))
        ptx = tr_fd.Trasforma(tr_rf.Trasforma(ptx))

        'Imposta Stile di Testo
        fotl = CreaFontDati(cstqu.Testo, dis, cstqu.DimensioniStile, tr_rf, tr_fd, opzd, 1.0F)

        Dim sf As Drawing.StringFormat = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)

        'Adatta Dimensione di Testo
        If cstqu.AdattaTesto Then
            dis.InfoTestoDimensioni(fotl, sf, s, btr, atr)
            atr = lunt * tr_rf.MatScalaMediata * tr_fd.MatScalaMediata
            If (btr > 0) And (atr > 0) And (btr > atr) Then
                fotl.Dispose()
                fotl = CreaFontDati(cstqu.Testo, dis, cstqu.DimensioniStile, tr_rf, tr_fd, opzd, CSng(atr / btr))
            End If
        End If

        'Crea Penne di Quota
        pnln = Nothing
        pnes = Nothing
        ' Line and extension pens exist only when lines are drawn; with DisegnaSoloTesto both stay
        ' Nothing and are not used.
        If Not cstqu.DisegnaSoloTesto Then
            pnln = CreaPenDati(cstqu.Linea, cstqu.UsaRiempimentoLinea, cstqu.RiempimentoLinea, col, dis, cstqu.DimensioniStile, tr_rf, tr_fd, New G2dRett(depe(0), depe(1)), opzd)
            pnes = CreaPenDati(cstqu.Estensione, cstqu.UsaRiempimentoEstensione, cstqu.RiempimentoEstensione, col, dis, cstqu.DimensioniStile, tr_rf, tr_fd, New G2dRett(depe(0), depe(1)), opzd)
        End If

        'Calcola Dimesioni di Ingombro del Testo
        dis.InfoTestoDimensioni(fotl, sf, New Drawing.PointF(CSng(ptx.x), CSng(ptx.y)), s, xtx, ytx, btx, atx)
        lim = New G2dRett(xtx, ytx, xtx + btx, ytx + atx)

#Region "Disegna il Testo"
        If cstqu.UsaRiempimentoTesto Then
            brto = CreaBrushDati(cstqu.RiempimentoTesto, True, Not cstqu.UsaSfondoTesto, col, dis, tr_fd, lim, opzd)
        Else
            brto = dis.CreaPennelloColore(CreaColor(col, Not cstqu.UsaSfondoTesto, opzd))
        End If
        brsf = Nothing
        If cstqu.UsaSfondoTesto Then
            brsf = CreaBrushDati(cstqu.RiempimentoSfondoTesto, True, False, col, dis, tr_fd, lim, opzd)
        End If
        pncr = Nothing
        If cstqu.UsaBordoTesto Then
            pncr = CreaPenDati(cstqu.TrattoBordoTesto, True, cstqu.RiempimentoBordoTesto, col, dis, cstqu.DimensioniStile, tr_rf, tr_fd, lim, opzd)
        End If
#End Region

        'Disegna Linee di Quota
        If Not cstqu.DisegnaSoloTesto Then
            dis.Linea(pnln, pli(0).x, pli(0).y, pli(1).x, pli(1).y)
            ' Extension lines only where CalcEleQuotaCalcolaEstensione found a length.
            If clein Then dis.Linea(pnes, pini(0).x, pini(0).y, depe(0).x, depe(0).y)
            If cless Then dis.Linea(pnes, depe(1).x, depe(1).y, pini(1).x, pini(1).y)
        End If

        'Calcola Angolo del Testo
        Dim vta As New G2dVettore(1.0, 0.0)
        vta.Ruota(ang)
        vta = tr_rf.Trasforma(vta)
        ang = vta.Angolo

        'Disegna il Testo
        dis.TestoPunto(fotl, sf, brto, brsf, pncr, ptx.x, ptx.y, ang * 180 / Math.PI, s)

        'Disegna Frecce
        If (Not cstqu.DisegnaSoloTesto) Then
            ' Arrowheads use the line fill when it is set, otherwise the element color with
            ' background inversion.
            Dim brtfe As Drawing.Brush = Nothing
            If cstqu.UsaRiempimentoLinea Then
                brtfe = CreaBrushDati(cstqu.RiempimentoLinea, True, True, col, dis, tr_fd, New G2dRett(depe(0), depe(1)), opzd)
            Else
                brtfe = dis.CreaPennelloColore(CreaColor(col, True, opzd))
            End If
            ' The arrow routines transform pfi and pff in place, so these arrays hold device
            ' points afterwards.
            DisegnaFrecciaIniziale(dis, pfi, tr_rf, tr_fd, col, pnln, brtfe, cstqu.StilePuntaFreccia, opzd)
            DisegnaFrecciaFinale(dis, pff, tr_rf, tr_fd, col, pnln, brtfe, cstqu.StilePuntaFreccia, opzd)
            brtfe.Dispose()
        End If

        'Libera Risorse
        If (pnln IsNot Nothing) Then pnln.Dispose()
        If (pnes IsNot Nothing) Then pnes.Dispose()
        fotl.Dispose()
        sf.Dispose()
        brto.Dispose()
        If (brsf IsNot Nothing) Then brsf.Dispose()
        If (pncr IsNot Nothing) Then pncr.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the leader from pt to pl, the connected dimension line through pl parallel to the
    ''' first-last direction, one extension line and tick per point of pq, and the text offset from
    ''' pt. Geometry is computed in real units and transformed just before each draw call.
    ''' </summary>
    Public Sub DisegnaQuotaConnessa(ByVal dis As WGdiDisegnatore, _
                                    ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                    ByVal s As String, ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                    ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal col As Color,
                                    ByVal cstqc As CadStileQuotaConnessa, ByVal opzd As OpzDisegno)

        Dim brta As Drawing.Brush                                   'Brush delle Tacche
        Dim brsf As Drawing.Brush                                   'Brush dello Sfondo del Testo
        Dim brts As Drawing.Brush                                   'Brush del Testo
        Dim dimtac, ltl, lte, ltm As Double                         'Dimensione Tacche, Distanza Testo-Linea, Distanza e Lunghezza Massima di Estensione
        Dim fotl As Drawing.Font                                    'Stile Simbolo del Testo (disposto)
        Dim btr, atr As Double                                      'Base e Altezza del Testo
        Dim lim As G2dRett
        Dim clein As Boolean
        Dim xtx, ytx As Double
        Dim p0l, p0e, p1l, p1e As G2dPunto                          'Punti della Linea di Quota Connessa e delle Estensioni
        Dim pnln As Drawing.Pen                                     'Penna Linea
        Dim pncr As Drawing.Pen                                     'Penna Bordo Testo
        Dim pnes As Drawing.Pen                                     'Penna Estensioni
        Dim ptac(-1) As G2dPunto                                    'Punti della Tacca

        If Not cstqc.Visibile Then Exit Sub

        'Calcola Lunghezza di Allontanamento del Testo dalla Linea
        ltl = LunghezzaRealeDaStile(cstqc.DistanzaTestoLinea, cstqc.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Dimensione delle Tacche
        dimtac = LunghezzaRealeDaStile(cstqc.DimensioniTacche, cstqc.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Lunghezza Minima di Estensione
        lte = LunghezzaRealeDaStile(cstqc.DistanzaEstensione, cstqc.DimensioniStile, tr_rf.MatScalaMediata)
        ltm = LunghezzaRealeDaStile(cstqc.LunghezzaMaxEstensione, cstqc.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Linea di Quota Connessa
        clein = CalcEleQuotaConnessaCalcolaLinea(pt, pl, pq, p0l, p1l)

        Dim sf As Drawing.StringFormat
        Dim angt As Double                                          'Angolo del Testo
        Dim ptx As G2dPunto                                         'Punto di Inserimento del Testo

        'Punto di Posizionamento e Angolo del Testo
        CalcEleQuotaConnessaCalcolaTesto(p0l, p1l, pt, all, ang, ltl, angt, ptx)

        'Trasforma Dati
        p0e = tr_fd.Trasforma(tr_rf.Trasforma(p0l))
        p1e = tr_fd.Trasforma(tr_rf.Trasforma(p1l))
        pt = tr_fd.Trasforma(tr_rf.Trasforma(pt))
        pl = tr_fd.Trasforma(tr_rf.Trasforma(pl))
        ptx = tr_fd.Trasforma(tr_rf.Trasforma(ptx))

        'Imposta Stile di Testo
        fotl = CreaFontDati(cstqc.Testo, dis, cstqc.DimensioniStile, tr_rf, tr_fd, opzd, 1.0F)

        sf = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)

        'Crea Linea della Quota Connessa
        pnln = CreaPenDati(cstqc.Linea, cstqc.UsaRiempimentoLinea, cstqc.RiempimentoLinea, col, dis, cstqc.DimensioniStile, tr_rf, tr_fd, New G2dRett(pt, pl), opzd)

        'Crea Brush delle Tacche
        If cstqc.UsaRiempimentoLinea Then
            brta = CreaBrushDati(cstqc.RiempimentoLinea, True, True, col, dis, tr_fd, New G2dRett(pt, pl), opzd)
        Else
            brta = dis.CreaPennelloColore(CreaColor(col, True, opzd))
        End If

        'Crea Penna delle Linee di Estensione
        pnes = CreaPenDati(cstqc.Estensione, cstqc.UsaRiempimentoEstensione, cstqc.RiempimentoEstensione, col, dis, cstqc.DimensioniStile, tr_rf, tr_fd, New G2dRett(p0e, p1e), opzd)

#Region "Disegna il Testo"
        'Dimensioni del Testo
        dis.InfoTestoDimensioni(fotl, sf, New Drawing.PointF(CSng(ptx.x), CSng(ptx.y)), s, xtx, ytx, btr, atr)
        lim = New G2dRett(xtx, ytx, xtx + btr, ytx + atr)

        'Calcola Dimesioni di Ingombro del Testo
        If cstqc.UsaRiempimentoTesto Then
            brts = CreaBrushDati(cstqc.RiempimentoTesto, True, Not cstqc.UsaSfondoTesto, col, dis, tr_fd, lim, opzd)
        Else
            brts = dis.CreaPennelloColore(CreaColor(col, Not cstqc.UsaSfondoTesto, opzd))
        End If
        brsf = Nothing
        If cstqc.UsaSfondoTesto Then
            brsf = CreaBrushDati(cstqc.RiempimentoSfondoTesto, True, False, col, dis, tr_fd, lim, opzd)
        End If
        pncr = Nothing
        If cstqc.UsaBordoTesto Then
            pncr = CreaPenDati(cstqc.TrattoBordoTesto, True, cstqc.RiempimentoBordoTesto, col, dis, cstqc.DimensioniStile, tr_rf, tr_fd, lim, opzd)
        End If
#End Region

        'Disegna la Linea
        dis.Linea(pnln, pt.x, pt.y, pl.x, pl.y)

        'Disegna Linee di Quota
        If Not cstqc.DisegnaSoloTesto And clein Then
            ' Ticks and extensions need a valid line; a degenerate line draws only leader and
            ' text.
            dis.Linea(pnln, p0e.x, p0e.y, p1e.x, p1e.y)

            For i As Integer = 0 To pq.Length - 1

                'Calcola Linea di Estensione
                clein = CalcEleQuotaConnessaCalcolaEstensione(lte, ltm, p0l, p1l, pq, i, p0e, p1e)

                'Calcola Tacche
                ptac = CalcEleTaccaCalcola(dimtac, p0l, p1l, p1e, cstqc.StileTacche)

                'Disegna Linea di Estensione Connessa
                If (clein) Then
                    'Trasforma G2d.Punti
                    p0e = tr_fd.Trasforma(tr_rf.Trasforma(p0e))
                    p1e = tr_fd.Trasforma(tr_rf.Trasforma(p1e))
                    'Disegna
                    dis.Linea(pnes, p0e.x, p0e.y, p1e.x, p1e.y)
                End If

                'Disegna Tacca
                DisegnaTacca(dis, ptac, tr_rf, tr_fd, col, pnln, brta, cstqc.StileTacche, opzd)

            Next
        End If

        'Disegna il Testo
        dis.TestoPunto(fotl, sf, brts, brsf, pncr, ptx.x, ptx.y, angt * 180 / Math.PI, s)

        'Libera Risorse
        pnln.Dispose()
        pnes.Dispose()
        brta.Dispose()
        fotl.Dispose()
        sf.Dispose()
        brts.Dispose()
        If (brsf IsNot Nothing) Then brsf.Dispose()
        If (pncr IsNot Nothing) Then pncr.Dispose()

    End Sub
    ''' <summary>
    ''' Draws shaft, label and arrowhead. The shaft is built as in CalcEleVettoreAstaPunti and cut
    ''' at the arrow base; a zero vector draws nothing.
    ''' </summary>
    Public Sub DisegnaVettore(ByVal dis As WGdiDisegnatore, ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal s As String, ByVal all As G2d.Allineamento, _
                              ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal cstve As CadStileVettore, ByVal opzd As OpzDisegno)
        Dim alltv As G2d.Allineamento                       'Allineamento del Testo del Vettore
        Dim angt As Double                                  'Angolo del Testo
        Dim broff As Drawing.Brush                          'Brush della Freccia
        Dim brsf As Drawing.Brush                           'Brush dello Sfondo del Testo
        Dim brts As Drawing.Brush                           'Brush del Testo
        Dim esito As Boolean                                'Esito della Verifica di Congruenza dell'Asta
        Dim lmi, lma As Double                              'Limiti dell'Asta del Vettore in Lunghezza Reale
        Dim lpfr As Double                                  'Lunghezza della Punta della Freccia Reale
        Dim dtl As Double                                   'Distanza Testo-Linea Reale
        Dim scala As Double                                 'Scala dell'Asta da Modulo
        Dim font As Drawing.Font
        Dim bas, alt As Double                              'Base e Altezza dell'Ingombro del Testo
        Dim lim As G2dRett
        Dim lunta As Double                                 'Lunghezza Disponibile del Testo
        Dim xtx, ytx As Double
        Dim pa(0 To 1) As G2dPunto                          'Punti dell'Asta
        Dim pf(0 To 3) As G2dPunto                          'Punti della Freccia
        Dim pnsf As Drawing.Pen                             'Penna del Bordo Testo
        Dim pnas As Drawing.Pen                             'Penna dell'Asta
        Dim pt As G2dPunto                                  'Punto di Inserimento del Testo
        Dim pv(0 To 1) As G2dPunto                          'Punti della Retta del Vettore

        If Not cstve.Visibile Then Exit Sub

        'Calcola Vettore di Lunghezza da Modulo
        scala = cstve.ScalaAstaDaModulo * FattoreRealeDaStile(cstve.DimensioniStile, tr_rf.MatScalaMediata)
        Dim sf As Drawing.StringFormat
        ' Vector rescaled to real length by the style factor; the limits below may clamp it.
        Dim fv As G2dVettore = New G2dVettore(v, scala)

        'Calcola Limite Minimo Lunghezza Asta
        lmi = 0.0
        If cstve.UsaLunghezzaMinAsta Then
            lmi = LunghezzaRealeDaStile(cstve.LunghezzaMinAsta, cstve.DimensioniStile, tr_rf.MatScalaMediata)
        End If

        'Calcola Limite Massimo Lunghezza Asta
        lma = Double.PositiveInfinity
        If cstve.UsaLunghezzaMaxAsta Then
            lma = LunghezzaRealeDaStile(cstve.LunghezzaMaxAsta, cstve.DimensioniStile, tr_rf.MatScalaMediata)
        End If

        '... e Punti dell'Asta
        esito = CalcEleVettoreCalcolaPunti(p, fv, daco, lmi, lma, pv)
        If Not esito Then Exit Sub

        'Calcola Lunghezza della Punta della Freccia
        lpfr = LunghezzaRealeDaStile(cstve.DimensioniPuntaFreccia, cstve.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punta della Freccia
        CalcEleFrecciaPunta(lpfr, cstve.StilePuntaFreccia, pv, pf)

        'Calcola Punti dell'Asta del Vettore
        esito = CalcEleVettoreCalcolaAsta(pv, pf, pa)

        'Calcola Punto, Angolo e Allineamento dello Stile di Testo
        dtl = LunghezzaRealeDaStile(cstve.DistanzaTestoLinea, cstve.DimensioniStile, tr_rf.MatScalaMediata)
        CalcEleVettoreCalcolaTesto(dtl, all, pa, pt, angt, alltv, cstve.StileDisposizioneTesto, lunta)

        'Trasforma Dati
        pa(0) = tr_fd.Trasforma(tr_rf.Trasforma(pa(0)))
        pa(1) = tr_fd.Trasforma(tr_rf.Trasforma(pa(1)))
        pt = tr_fd.Trasforma(tr_rf.Trasforma(pt))

#Region "Disegna Asta"
        'Crea Corpo Asta
        pnas = CreaPenDati(cstve.Asta, cstve.UsaRiempimentoAsta, cstve.RiempimentoAsta, col, dis, cstve.DimensioniStile, tr_rf, tr_fd, New G2dRett(pa(0), pa(1)), opzd)

        'Disegna Asta
        If esito Then
            dis.Linea(pnas, pa(0).x, pa(0).y, pa(1).x, pa(1).y)
        End If

#End Region

        'Disegna Il Testo
        font = Nothing
        sf = Nothing
        brts = Nothing
        brsf = Nothing
        pnsf = Nothing
        lim = G2dRett.Nullo
        ' The label needs a shaft: lunta is its length, so a shaft collapsed by a long arrow gets
        ' no text.
        If lunta > 0 Then
            font = CreaFontDati(cstve.Testo, dis, cstve.DimensioniStile, tr_rf, tr_fd, opzd, 1.0F)
            sf = dis.CreaStringFormat(alltv.AllinOr, alltv.AllinVe, False)

            If cstve.AdattaTesto Then
                dis.InfoTestoDimensioni(font, sf, s, bas, alt)
                ' alt is reused as the available length in device units; the shrink factor is
                ' available length over measured width.
                alt = lunta * tr_rf.MatScalaMediata * tr_fd.MatScalaMediata
                If (bas > 0) AndAlso (alt > 0) AndAlso (bas > alt) Then
                    font.Dispose()
                    font = CreaFontDati(cstve.Testo, dis, cstve.DimensioniStile, tr_rf, tr_fd, opzd, CSng(alt / bas))
                End If
            End If

            'Calcola Dimesioni di Ingombro del Testo
            dis.InfoTestoDimensioni(font, sf, New Drawing.PointF(CSng(pt.x), CSng(pt.y)), s, xtx, ytx, bas, alt)
            lim = New G2dRett(xtx, ytx, xtx + bas, ytx + alt)

            If cstve.UsaRiempimentoTesto Then
                brts = CreaBrushDati(cstve.RiempimentoTesto, True, Not cstve.UsaSfondoTesto, col, dis, tr_fd, lim, opzd)
            Else
                brts = dis.CreaPennelloColore(CreaColor(col, Not cstve.UsaSfondoTesto, opzd))
            End If
            If cstve.UsaSfondoTesto Then
                brsf = CreaBrushDati(cstve.RiempimentoSfondoTesto, True, False, col, dis, tr_fd, lim, opzd)
            End If
            If cstve.UsaBordoTesto Then
                pnsf = CreaPenDati(cstve.TrattoBordoTesto, True, cstve.RiempimentoBordoTesto, col, dis, cstve.DimensioniStile, tr_rf, tr_fd, lim, opzd)
            End If

            'Disegna
            Dim atx As G2dVettore = New G2dVettore(1.0, 0.0)
            atx.Ruota(angt)
            atx = tr_rf.Trasforma(atx)
            angt = atx.Angolo

            dis.TestoPunto(font, sf, brts, brsf, pnsf, pt.x, pt.y, angt * 180 / Math.PI, s)

        End If

#Region "Disegna Freccia"
        'Crea Brush della Freccia
        broff = Nothing
        If cstve.UsaRiempimentoAsta Then
            broff = CreaBrushDati(cstve.RiempimentoAsta, True, True, col, dis, tr_fd, New G2dRett(pa(0), pa(1)), opzd)
        Else
            broff = dis.CreaPennelloColore(CreaColor(col, True, opzd))
        End If
        'Disegna Frecce
        DisegnaFrecciaPunta(dis, pf, tr_rf, tr_fd, col, pnas, broff, cstve.StilePuntaFreccia, opzd)
        'Rilascia Risorse
        broff.Dispose()
#End Region

        pnas.Dispose()
        If font IsNot Nothing Then font.Dispose()
        If sf IsNot Nothing Then sf.Dispose()
        If brts IsNot Nothing Then brts.Dispose()
        If brsf IsNot Nothing Then brsf.Dispose()
        If pnsf IsNot Nothing Then pnsf.Dispose()

    End Sub
    ''' <summary>
    ''' Fills a triangle with one color per vertex, cg(0) to cg(2), and optionally outlines it with
    ''' the image style's border pen, sized on the triangle's device bounds.
    ''' </summary>
    Public Sub DisegnaGradienteTri(dis As WGdiDisegnatore, pg() As G2dPunto, cg() As Color, tr_rf As G2dTrasf, tr_fd As G2dTrasf, col As Color, cstim As CadStileImmagine, opzd As OpzDisegno)
        Dim ttr As G2dPunto
        Dim qtr As G2dPunto
        Dim ftr As G2dPunto
        Dim rtr As G2dRett
        Dim pntr() As Drawing.PointF
        Dim penb As Drawing.Pen

        If Not cstim.Visibile Then Exit Sub

        ttr = tr_fd.Trasforma(tr_rf.Trasforma(pg(0)))
        qtr = tr_fd.Trasforma(tr_rf.Trasforma(pg(1)))
        ftr = tr_fd.Trasforma(tr_rf.Trasforma(pg(2)))

        dis.TriangoloSfumato(ttr.x, ttr.y, cg(0), qtr.x, qtr.y, cg(1), ftr.x, ftr.y, cg(2))

        If cstim.DisegnaBordo Then
            rtr = New G2dRett(ttr, qtr)
            rtr.Includi(ftr)
            penb = CreaPenDati(cstim.Bordo, cstim.UsaRiempimentoBordo, cstim.RiempimentoBordo, col, dis, cstim.DimensioniStile, tr_rf, tr_fd, rtr, opzd)
            pntr = WGdi.CreaArrayPointF(CSng(ttr.x), CSng(ttr.y), CSng(qtr.x), CSng(qtr.y), CSng(ftr.x), CSng(ftr.y))
            dis.PoligonoBordo(penb, pntr)
            penb.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Four-vertex counterpart of DisegnaGradienteTri: colors cg(0) to cg(3) per corner, border
    ''' sized on the bounds of all four points.
    ''' </summary>
    Public Sub DisegnaGradienteQuad(dis As WGdiDisegnatore, pg() As G2dPunto, cg() As Color, tr_rf As G2dTrasf, tr_fd As G2dTrasf, col As Color, cstim As CadStileImmagine, opzd As OpzDisegno)
        Dim ptr As G2dPunto
        Dim qtr As G2dPunto
        Dim rtr As G2dPunto
        Dim str As G2dPunto
        Dim rr As G2dRett
        Dim pntr() As Drawing.PointF
        Dim penb As Drawing.Pen

        If Not cstim.Visibile Then Exit Sub

        ptr = tr_fd.Trasforma(tr_rf.Trasforma(pg(0)))
        qtr = tr_fd.Trasforma(tr_rf.Trasforma(pg(1)))
        rtr = tr_fd.Trasforma(tr_rf.Trasforma(pg(2)))
        str = tr_fd.Trasforma(tr_rf.Trasforma(pg(3)))

        dis.QuadrilateroSfumato(ptr.x, ptr.y, cg(0), qtr.x, qtr.y, cg(1), rtr.x, rtr.y, cg(2), str.x, str.y, cg(3))

        If cstim.DisegnaBordo Then
            rr = New G2dRett(ptr, qtr)
            rr.Includi(rtr)
            rr.Includi(str)
            penb = CreaPenDati(cstim.Bordo, cstim.UsaRiempimentoBordo, cstim.RiempimentoBordo, col, dis, cstim.DimensioniStile, tr_rf, tr_fd, rr, opzd)
            pntr = WGdi.CreaArrayPointF(CSng(ptr.x), CSng(ptr.y), CSng(qtr.x), CSng(qtr.y), CSng(rtr.x), CSng(rtr.y), CSng(str.x), CSng(str.y))
            dis.PoligonoBordo(penb, pntr)
            penb.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Draws a triangle mesh in up to four layers, in this order: flat color per triangle, triangle
    ''' borders, filled bands between levels, contour lines at each level. i holds three point
    ''' indexes per triangle, ct one color per triangle, cv one value per point.
    ''' </summary>
    Public Sub DisegnaMagliaTri(dis As WGdiDisegnatore, p As G2dInsPunti, i() As Integer, ct() As Color, cv() As Double, tr_rf As G2dTrasf, tr_fd As G2dTrasf, col As Color, cstma As CadStileMaglia, opzd As OpzDisegno)
        Dim nme As Integer
        Dim rtr As G2dRett
        Dim brs As Drawing.Brush
        Dim ii, ij, ik As Integer, pi, pj, pk As G2dPunto
        Dim pen As Drawing.Pen
        Dim cii, cij, cik As Integer, pii, pij, pik As G2dPunto
        Dim brv() As Drawing.Brush
        Dim gto() As G2dPunto, vto() As Double, pto() As G2dPunto, ptp() As Drawing.PointF, ptq() As Drawing.PointF, ptc() As Drawing.PointF
        Dim ifr As Integer, ill As Integer, ilv As Integer
        Dim rai, raj, rak As Integer                                'Indici dei Vertici per il Riempimento
        Dim vmi, vma As Double                                      'Valori Minimo e Massimo del Triangolo
        Dim lmi, lma As Double                                      'Livelli Minimo e Massimo della Banda
        Dim tai, taj, tak As Integer, pt0, pt1, pt2 As G2dPunto
        Dim lil As Double, pl0, pl1 As G2dPunto, pen_ As Drawing.Pen, con As Boolean

        If Not cstma.Visibile Then Exit Sub

        ' Triangles are limited by both index and color counts, e.g. 10 indexes and 5 colors give
        ' min(3, 5) = 3 triangles.
        nme = Math.Min(i.Length \ 3, ct.Length)
        rtr = p.Limiti
        rtr.Trasforma(tr_rf, tr_fd)

        If cstma.DisegnaSfondo Then
            For ifr = 0 To nme - 1
                ii = i(3 * ifr) : ij = i(3 * ifr + 1) : ik = i(3 * ifr + 2)
                pi = tr_fd.Trasforma(tr_rf.Trasforma(p(ii))) : pj = tr_fd.Trasforma(tr_rf.Trasforma(p(ij))) : pk = tr_fd.Trasforma(tr_rf.Trasforma(p(ik)))
                brs = dis.CreaPennelloColore(ct(ifr))
                dis.TriangoloPieno(brs, pi.x, pi.y, pj.x, pj.y, pk.x, pk.y)
                brs.Dispose()
            Next
        End If
        If cstma.DisegnaBordo Then
            pen = CreaPenDati(cstma.Bordo, cstma.UsaRiempimentoBordo, cstma.RiempimentoBordo, col, dis, cstma.DimensioniStile, tr_rf, tr_fd, rtr, opzd)
            For ifr = 0 To nme - 1
                cii = i(3 * ifr) : cij = i(3 * ifr + 1) : cik = i(3 * ifr + 2)
                pii = tr_fd.Trasforma(tr_rf.Trasforma(p(cii))) : pij = tr_fd.Trasforma(tr_rf.Trasforma(p(cij))) : pik = tr_fd.Trasforma(tr_rf.Trasforma(p(cik)))
                dis.TriangoloBordo(pen, pii.x, pii.y, pij.x, pij.y, pik.x, pik.y)
            Next
            pen.Dispose()
        End If
        If cstma.DisegnaRiempimento Then
            ' Bands need at least one level and one color. Band 0 lies below Livelli(0), the last
            ' band above the last level, band k between Livelli(k-1) and Livelli(k); that middle
            ' case reads Livelli(ill), so Livelli needs at least Colori.Length - 1 entries.
            If (cstma.Riempimento.Livelli.Length > 0) AndAlso (cstma.Riempimento.Colori.Length > 0) Then
                ReDim brv(0 To cstma.Riempimento.Colori.Length - 1)
                For ill = 0 To cstma.Riempimento.Colori.Length - 1
                    brv(ill) = dis.CreaPennelloColore(cstma.Riempimento.Colori(ill))
                Next
                ReDim gto(0 To 2)
                ReDim vto(0 To 2)
                ReDim pto(0 To 4)
                ReDim ptp(0 To 2)
                ReDim ptq(0 To 3)
                ReDim ptc(0 To 4)
                For ifr = 0 To nme - 1
                    rai = i(3 * ifr) : raj = i(3 * ifr + 1) : rak = i(3 * ifr + 2)
                    gto(0) = tr_fd.Trasforma(tr_rf.Trasforma(p(rai)))
                    gto(1) = tr_fd.Trasforma(tr_rf.Trasforma(p(raj)))
                    gto(2) = tr_fd.Trasforma(tr_rf.Trasforma(p(rak)))
                    vto(0) = cv(rai)
                    vto(1) = cv(raj)
                    vto(2) = cv(rak)
                    vmi = Math.Min(cv(rai), Math.Min(cv(raj), cv(rak)))
                    vma = Math.Max(cv(rai), Math.Max(cv(raj), cv(rak)))
                    ' Quick cases: a triangle wholly at or below the first level takes the first
                    ' color, wholly at or above the last level the last color.
                    If (vma <= cstma.Riempimento.Livelli(0)) Then
                        'Tutto sotto riempi primo
                        dis.TriangoloPieno(brv(0), gto(0).x, gto(0).y, gto(1).x, gto(1).y, gto(2).x, gto(2).y)
                    ElseIf (vmi >= cstma.Riempimento.Livelli(cstma.Riempimento.Livelli.Length - 1)) Then
                        'Tutto sopra Riempi Ultimo
                        dis.TriangoloPieno(brv(brv.Length - 1), gto(0).x, gto(0).y, gto(1).x, gto(1).y, gto(2).x, gto(2).y)
                    Else
                        'Intermedio...
                        For ill = 0 To cstma.Riempimento.Colori.Length - 1

                            ' Open ends are made finite from the triangle's own range. Example:
                            ' levels 10 and 20, vertex values 5, 15, 25: the bands are [5,10],
                            ' [10,20] and [20,25].
                            lmi = Math.Min(vmi, cstma.Riempimento.Livelli(0) - 1.0)
                            lma = Math.Max(cstma.Riempimento.Livelli(cstma.Riempimento.Livelli.Length - 1) + 1.0, vma)
                            If ill = 0 Then
                                'Primo
                                lma = cstma.Riempimento.Livelli(0)
                            ElseIf ill = cstma.Riempimento.Colori.Length - 1 Then
                                'Ultimo
                                lmi = cstma.Riempimento.Livelli(cstma.Riempimento.Livelli.Length - 1)
                            Else
                                'Intermedio
                                lmi = cstma.Riempimento.Livelli(ill - 1)
                                lma = cstma.Riempimento.Livelli(ill)
                            End If
                            ' Empty or inverted bands are skipped.
                            If lma <= lmi Then Continue For

                            'Calcola Insieme Parziale e Disegna
                            ilv = G2d.IsobandaTri(gto, vto, lmi, lma, pto)
                            Select Case ilv
                                Case 3
                                    'Triangolo
                                    ptp(0).X = CSng(pto(0).x) : ptp(0).Y = CSng(pto(0).y)
                                    ptp(1).X = CSng(pto(1).x) : ptp(1).Y = CSng(pto(1).y)
                                    ptp(2).X = CSng(pto(2).x) : ptp(2).Y = CSng(pto(2).y)
                                    dis.PoligonoPieno(brv(ill), ptp)
                                Case 4
                                    'Quadrilatero
                                    ptq(0).X = CSng(pto(0).x) : ptq(0).Y = CSng(pto(0).y)
                                    ptq(1).X = CSng(pto(1).x) : ptq(1).Y = CSng(pto(1).y)
                                    ptq(2).X = CSng(pto(2).x) : ptq(2).Y = CSng(pto(2).y)
                                    ptq(3).X = CSng(pto(3).x) : ptq(3).Y = CSng(pto(3).y)
                                    dis.PoligonoPieno(brv(ill), ptq)
                                Case 5
                                    'Pentagono
                                    ptc(0).X = CSng(pto(0).x) : ptc(0).Y = CSng(pto(0).y)
                                    ptc(1).X = CSng(pto(1).x) : ptc(1).Y = CSng(pto(1).y)
                                    ptc(2).X = CSng(pto(2).x) : ptc(2).Y = CSng(pto(2).y)
                                    ptc(3).X = CSng(pto(3).x) : ptc(3).Y = CSng(pto(3).y)
                                    ptc(4).X = CSng(pto(4).x) : ptc(4).Y = CSng(pto(4).y)
                                    dis.PoligonoPieno(brv(ill), ptc)
                            End Select

                        Next
                    End If
                Next
                ' Band brushes are created once per call and released after all triangles.
                For ill = 0 To brv.Length - 1
                    brv(ill).Dispose()
                Next
            End If
        End If
        If cstma.DisegnaContorno Then
            If (cstma.Riempimento.Livelli.Length > 0) AndAlso (cstma.Riempimento.Colori.Length > 0) Then
                pen_ = CreaPenDati(cstma.Contorno, cstma.UsaRiempimentoContorno, cstma.RiempimentoContorno, col, dis, cstma.DimensioniStile, tr_rf, tr_fd, rtr, opzd)
                For ifr = 0 To nme - 1
                    tai = i(3 * ifr) : taj = i(3 * ifr + 1) : tak = i(3 * ifr + 2)
                    pt0 = tr_fd.Trasforma(tr_rf.Trasforma(p(tai)))
                    pt1 = tr_fd.Trasforma(tr_rf.Trasforma(p(taj)))
                    pt2 = tr_fd.Trasforma(tr_rf.Trasforma(p(tak)))
                    For ill = 0 To cstma.Riempimento.Livelli.Length - 1
                        lil = cstma.Riempimento.Livelli(ill)
                        ' Contours are computed on device points, so pl0 and pl1 are drawn as they
                        ' are.
                        con = G2d.IsolineaTri(pt0, cv(tai), pt1, cv(taj), pt2, cv(tak), lil, pl0, pl1)
                        If con Then
                            dis.Linea(pen_, pl0.x, pl0.y, pl1.x, pl1.y)
                        End If

                    Next
                Next
                pen_.Dispose()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Draws the rotated outline filled and/or bordered, then the text in one of two ways. Without
    ''' adaptation the text is laid into the margin rectangle by TestoRettangolo with the swapped
    ''' alignment; with adaptation it is anchored on the rotated margin rectangle and the font
    ''' rescaled to fit.
    ''' </summary>
    Public Sub DisegnaCasellaTesto(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String,
                                   ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As MCAdattamento, ByVal marg As G2d.MarginiRett,
                                   ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal cstte As CadStileTesto, ByVal opzd As OpzDisegno)
        Dim font As Drawing.Font                                'Font della Casella di Testo
        Dim pr(0 To 3) As G2dPunto                              'G2d.Punti dell'Ingombro della Casella di Testo
        Dim vtr As G2dVettore                                   'Vettore di Rotazione

        If Not cstte.Visibile Then Exit Sub

        'Calcola Punti della Casella
        CalcEleCasellaTestoPuntiContorno(p0, bas, alt, ang, pr)

        'Trasforma Punti della Casella
        pr(0) = tr_fd.Trasforma(tr_rf.Trasforma(pr(0)))
        pr(1) = tr_fd.Trasforma(tr_rf.Trasforma(pr(1)))
        pr(2) = tr_fd.Trasforma(tr_rf.Trasforma(pr(2)))
        pr(3) = tr_fd.Trasforma(tr_rf.Trasforma(pr(3)))

        ' Device bounding box of the rotated box, used for brushes and pens.
        Dim rtr As New G2dRett(pr(0), pr(1))
        rtr.Includi(pr(2))
        rtr.Includi(pr(3))

#Region "Disegna il Contorno e il Retino di Sfondo"
        If cstte.UsaBordo Or cstte.UsaSfondo Then
            Dim pnt(0 To 3) As Drawing.PointF
            If cstte.UsaSfondo Then
                pnt(0).X = CSng(pr(0).x) : pnt(0).Y = CSng(pr(0).y)
                pnt(1).X = CSng(pr(1).x) : pnt(1).Y = CSng(pr(1).y)
                pnt(2).X = CSng(pr(2).x) : pnt(2).Y = CSng(pr(2).y)
                pnt(3).X = CSng(pr(3).x) : pnt(3).Y = CSng(pr(3).y)
                Dim brs As Drawing.Brush = CreaBrushDati(cstte.RiempimentoSfondo, True, False, col, dis, tr_fd, rtr, opzd)
                dis.PoligonoPieno(brs, pnt)
                brs.Dispose()
            End If
            If cstte.UsaBordo Then
                pnt(0).X = CSng(pr(0).x) : pnt(0).Y = CSng(pr(0).y)
                pnt(1).X = CSng(pr(1).x) : pnt(1).Y = CSng(pr(1).y)
                pnt(2).X = CSng(pr(2).x) : pnt(2).Y = CSng(pr(2).y)
                pnt(3).X = CSng(pr(3).x) : pnt(3).Y = CSng(pr(3).y)
                Dim pnc As Drawing.Pen = CreaPenDati(cstte.TrattoBordo, True, cstte.RiempimentoBordo, col, dis, cstte.DimensioniStile, tr_rf, tr_fd, rtr, opzd)
                dis.PoligonoBordo(pnc, pnt)
                pnc.Dispose()
            End If
        End If
#End Region

        'Crea Font di Testo
        font = CreaFontDati(cstte.Testo, dis, cstte.DimensioniStile, tr_rf, tr_fd, opzd, 1.0F)

        'Crea Brush del Testo
        Dim sf As Drawing.StringFormat = Nothing                'String Format del Testo
        Dim brt As Drawing.Brush
        If cstte.UsaRiempimentoTesto Then
            brt = CreaBrushDati(cstte.RiempimentoTesto, True, Not cstte.UsaSfondo, col, dis, tr_fd, rtr, opzd)
        Else
            brt = dis.CreaPennelloColore(CreaColor(col, Not cstte.UsaSfondo, opzd))
        End If

        Dim ptt, ptd As G2dPunto
        Dim vtt As G2dVettore
        Dim all_ As G2d.Allineamento
        Dim pt(0 To 3) As G2dPunto

        If ada = MCAdattamento.Nessuno Then

            'Disegna con la sovrapposizione di Margini, Allineamento ed Angolo G2d.Punto--------------------------------------------

            CalcEleCasellaTestoMargini(p0, bas, alt, marg, ptt.x, ptt.y, vtt.u, vtt.v)
            ' The margin corner found for the unrotated box is rotated about p0 by ang; vtt holds
            ' the inner width and height in u and v.
            If (ang <> 0) Then
                vtr = New G2dVettore(p0, ptt)
                vtr.Ruota(ang)
                ptt = p0 + vtr
            End If

            'Trasforma Punto di Inserimento
            ptt = tr_fd.Trasforma(tr_rf.Trasforma(ptt))

            'Trasforma Vettore di Modulo
            vtt = tr_fd.Trasforma(tr_rf.Trasforma(vtt))

            'Calcola Angolo Testo
            vtr = New G2dVettore(1.0, 0.0)
            ' A unit vector through tr_rf gives the device-side angle, as in DisegnaTesto.
            vtr.Ruota(ang)
            vtr = tr_rf.Trasforma(vtr)
            ang = vtr.Angolo

            'Calcola Allineamento Testo
            all = CalcEleCasellaTestoAllineamento(all)
            sf = dis.CreaStringFormat(all.AllinOr, all.AllinVe, True)

            'Disegna il Testo
            dis.TestoRettangolo(font, sf, brt, ptt.x, ptt.y, vtt.u, vtt.v, ang * 180 / Math.PI, txt)

        Else

            'Disegna Spostando il Testo all'Interno della Casella in Relazione ai Margini----------------------------------------------------------------

            CalcEleCasellaTestoPuntiMargini(p0, bas, alt, ang, marg, pt)

            'Trasforma Punti
            pt(0) = tr_fd.Trasforma(tr_rf.Trasforma(pt(0)))
            pt(1) = tr_fd.Trasforma(tr_rf.Trasforma(pt(1)))
            pt(2) = tr_fd.Trasforma(tr_rf.Trasforma(pt(2)))
            pt(3) = tr_fd.Trasforma(tr_rf.Trasforma(pt(3)))

            'Ottieni Base, Altezza, Angolo
            bas = Math.Sqrt(G2d.DistanzaPuntoPunto2(pt(0), pt(1)))
            alt = Math.Sqrt(G2d.DistanzaPuntoPunto2(pt(0), pt(3)))
            vtr = New G2dVettore(1.0, 0.0)
            vtr.Ruota(ang)
            vtr = tr_rf.Trasforma(vtr)
            ang = vtr.Angolo

            'Calcola Punto e Allineamento del Testo
            all_ = all
            CalcEleCasellaTestoAllineamento(all, pt, ptd, all_)

            'Calcola Stringa di Formattazione
            sf = dis.CreaStringFormat(all_.AllinOr, all_.AllinVe, False)

            'Adatta Dimensioni di Font
            font = CalcEleCasellaTestoAdattaFont(dis, font, sf, txt, ada, bas, alt, tr_rf, tr_fd, cstte, opzd)

            'Disegna Testo
            dis.TestoPunto(font, sf, brt, Nothing, Nothing, ptd.x, ptd.y, ang * 180 / Math.PI, txt)

        End If

        'Distrugge Font
        font.Dispose()
        sf.Dispose()
        brt.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the line, then for each scale point its label and its tick; the spacing comes from the
    ''' label sizes so labels do not overlap.
    ''' </summary>
    Public Sub DisegnaScalaGraduata(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal cstsg As CadStileScalaGraduata, ByVal opzd As OpzDisegno)
        Dim brta, brto, brts As Drawing.Brush           'Brush delle Tacche, Sfondo del Testo, Testo
        Dim dimtac As Double                            'Dimensione delle Tacche
        Dim dst As Double                               'Distanza tra i Testi
        Dim ltl As Double                               'Distanza Testo-Linea
        Dim fo As Drawing.Font
        Dim isp As Integer                              'Indice del Punto di Scala
        Dim lrf As G2dRett
        Dim ptto, ptt As G2dPunto                       'Punti Origine e Estremo della Linea
        Dim pen, pnc As Drawing.Pen                     'Penne della Linea e del Bordo Testo
        Dim pv(-1) As G2dPunto                          'Punti di Scala
        Dim ptac() As G2dPunto                          'Punti della Tacca di Scala
        Dim tat As String                               'Stringa di Testo delle Tacche
        Dim sf As Drawing.StringFormat
        Dim angt As Double
        Dim vv(-1) As Double                            'Valori numerici

        If (Not cstsg.Visibile) Then Exit Sub

        'Imposta Font di Testo
        fo = CreaFontDati(cstsg.Testo, dis, cstsg.DimensioniStile, tr_rf, tr_fd, opzd, 1.0F)

        'Crea Formattazione Testo
        sf = dis.CreaStringFormat(all.AllinOr, all.AllinVe, False)

        'Trasforma Origine e Fine della Linea
        lrf = New G2dRett(p0, p1)    'Contorno della Linea
        ' A horizontal scale has a zero-height box; the text height is used instead so fill
        ' brushes get an area.
        lrf.Trasforma(tr_rf, tr_fd)
        If (lrf.Altezza <= 0) Then lrf.Altezza = dis.InfoTestoAltezza(fo)

        'Crea Brush di Testo
        If cstsg.UsaRiempimentoTesto Then
            brts = CreaBrushDati(cstsg.RiempimentoTesto, True, Not cstsg.UsaSfondoTesto, col, dis, tr_fd, lrf, opzd)
        Else
            brts = dis.CreaPennelloColore(CreaColor(col, Not cstsg.UsaSfondoTesto, opzd))
        End If

        'Crea Brush di Sfondo Testo
        brto = Nothing
        If cstsg.UsaSfondoTesto Then
            brto = CreaBrushDati(cstsg.RiempimentoSfondoTesto, True, False, col, dis, tr_fd, lrf, opzd)
        End If

        'Crea Penna di Bordo Testo
        pnc = Nothing
        If cstsg.UsaBordoTesto Then
            pnc = CreaPenDati(cstsg.TrattoBordoTesto, True, cstsg.RiempimentoBordoTesto, col, dis, cstsg.DimensioniStile, tr_rf, tr_fd, lrf, opzd)
        End If

        'Crea Pene ed Brush
        pen = CreaPenDati(cstsg.Linea, cstsg.UsaRiempimentoLinea, cstsg.RiempimentoLinea, col, dis, cstsg.DimensioniStile, tr_rf, tr_fd, lrf, opzd)
        If cstsg.UsaRiempimentoLinea Then
            brta = CreaBrushDati(cstsg.RiempimentoLinea, True, True, col, dis, tr_fd, lrf, opzd)
        Else
            brta = dis.CreaPennelloColore(CreaColor(col, True, opzd))
        End If

        'Calcola Distanza di Testo
        dst = CalcEleScalaGraduataCalcolaDistanza(dis, fo, sf, cstsg, ang, v0, v1, tr_rf.MatScalaMediata * tr_fd.MatScalaMediata)

        'Calcola Lunghezza di Allontanamento del Testo dalla Linea
        ltl = LunghezzaRealeDaStile(cstsg.DistanzaTestoLinea, cstsg.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Dimensione delle Tacche
        dimtac = LunghezzaRealeDaStile(cstsg.DimensioniTacche, cstsg.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punti della Scala
        CalcEleScalaGraduataCalcolaPunti(dst, p0, p1, ps, v0, v1, pv, vv)

        'Disegna Linea
        If Not cstsg.DisegnaSoloTesto Then
            ' Skipped with DisegnaSoloTesto; labels and ticks are drawn regardless.
            ptto = tr_fd.Trasforma(tr_rf.Trasforma(p0))                 'Trasforma Punto Iniziale della Linea
            ptt = tr_fd.Trasforma(tr_rf.Trasforma(p1))                  'Trasforma Punto Finale della Linea
            dis.Linea(pen, ptto.x, ptto.y, ptt.x, ptt.y)
        End If


        'Disegna Testi e Tacche
        For isp = 0 To pv.Length - 1

            'Crea Stringa di Testo
            tat = CalcEleScalaGraduataStringa(vv(isp), cstsg)

#Region "Testo"
            'Imposta Stile di Testo
            CalcEleScalaGraduataCalcolaTesto(p0, p1, pv(isp), all, ang, ltl, angt, ptto)

            'Calcola Punti del Quadrilatero del Testo
            ptt = tr_fd.Trasforma(tr_rf.Trasforma(ptto))

            'Disegna il Testo
            dis.TestoPunto(fo, sf, brts, brto, pnc, ptt.x, ptt.y, angt * 180 / Math.PI, tat)
#End Region

#Region "Tacca"
            'Calcola Punti delle Tacche
            ptac = CalcEleTaccaCalcola(dimtac, p0, p1, pv(isp), cstsg.StileTacche)

            'Disegna la Tacca
            DisegnaTacca(dis, ptac, tr_rf, tr_fd, col, pen, brta, cstsg.StileTacche, opzd)
#End Region

        Next

        'Rilascia Risorse
        pen.Dispose()
        brta.Dispose()
        fo.Dispose()
        sf.Dispose()
        brts.Dispose()
        If brto IsNot Nothing Then brto.Dispose()
        If pnc IsNot Nothing Then pnc.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the start arrowhead from the quadrilateral of CalcEleFrecceIniFin, whose side 0-3 lies
    ''' on the line end. The points are transformed in place, so the caller's array holds device
    ''' points afterwards.
    ''' </summary>
    Private Sub DisegnaFrecciaIniziale(ByVal dis As WGdiDisegnatore, ByVal pfi() As G2dPunto, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf,
                                       ByVal col As Color, ByVal pn As Drawing.Pen, ByVal br As Drawing.Brush, ByVal sfre As TipoPuntaFreccia, ByVal opzd As OpzDisegno)
        Dim pcent As G2dPunto

        pfi(0) = tr_fd.Trasforma(tr_rf.Trasforma(pfi(0)))
        pfi(1) = tr_fd.Trasforma(tr_rf.Trasforma(pfi(1)))
        pfi(2) = tr_fd.Trasforma(tr_rf.Trasforma(pfi(2)))
        pfi(3) = tr_fd.Trasforma(tr_rf.Trasforma(pfi(3)))

        Select Case sfre

            Case TipoPuntaFreccia.PallinoVuoto
                'Crea Punti Medi di Spigoli Opposti
                pcent = G2d.PuntoMedio(pfi(0), pfi(1), 0.5)
                Dim pces = G2d.PuntoMedio(pfi(2), pfi(3), 0.5)
                'Disegna Linea
                dis.Linea(pn, pcent.x, pcent.y, pces.x, pces.y)
                'Disegna Cerchio Centrato sulla Linea
                Dim pcr = G2d.PuntoMedio(pfi(0), pfi(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(pfi(0), pfi(1)))
                dis.CerchioBordo(pn, pcr.x, pcr.y, dcr)

            Case TipoPuntaFreccia.PallinoPieno
                'Disegna Cerchio Centrato tra Spigoli Opposti
                Dim pcr = G2d.PuntoMedio(pfi(0), pfi(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(pfi(0), pfi(1)))
                dis.CerchioPieno(br, pcr.x, pcr.y, dcr)

            Case TipoPuntaFreccia.ObliquoA

                'Crea Punti di Tratteggio dei Bordi Paralleli
                Dim pa1 = G2d.PuntoMedio(pfi(0), pfi(1), 0.5)
                Dim pa2 = G2d.PuntoMedio(pfi(2), pfi(3), 0.5)
                'Disegna Linee
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Punti di Tratteggio tra Bordi Ortogonali
                pa1 = G2d.PuntoMedio(pfi(0), pfi(2), 0.5)
                pa2 = G2d.PuntoMedio(pfi(1), pfi(2), 0.5)
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Disegna Linea tra alcuni Vertici Opposti
                dis.Linea(pn, pfi(1).x, pfi(1).y, pfi(3).x, pfi(3).y)

            Case TipoPuntaFreccia.ObliquoB
                'Crea Punti di Tratteggio dei Bordi Paralleli
                Dim pa1 = G2d.PuntoMedio(pfi(0), pfi(1), 0.5)
                Dim pa2 = G2d.PuntoMedio(pfi(2), pfi(3), 0.5)
                'Disegna Linee
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Punti di Tratteggio tra Bordi Ortogonali
                pa1 = G2d.PuntoMedio(pfi(0), pfi(2), 0.5)
                pa2 = G2d.PuntoMedio(pfi(1), pfi(2), 0.5)
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Disegna Linea tra alcuni Vertici Opposti
                dis.Linea(pn, pfi(0).x, pfi(0).y, pfi(2).x, pfi(2).y)

            Case TipoPuntaFreccia.FrecciaVuota

                ' Triangle with apex at the midpoint of 0-3, the line end, and base 1-2, plus the
                ' side 0-3 itself.
                dis.Linea(pn, pfi(0).x, pfi(0).y, pfi(3).x, pfi(3).y)
                pcent = G2d.PuntoMedio(pfi(0), pfi(3), 0.5)
                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pcent.x), CSng(pcent.y), CSng(pfi(1).x), CSng(pfi(1).y), CSng(pfi(2).x), CSng(pfi(2).y))
                dis.PoligonoBordo(pn, pfr)

            Case TipoPuntaFreccia.FrecciaPiena

                dis.Linea(pn, pfi(0).x, pfi(0).y, pfi(3).x, pfi(3).y)
                pcent = G2d.PuntoMedio(pfi(0), pfi(3), 0.5)
                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pcent.x), CSng(pcent.y), CSng(pfi(1).x), CSng(pfi(1).y), CSng(pfi(2).x), CSng(pfi(2).y))
                dis.PoligonoPieno(br, pfr)

            Case TipoPuntaFreccia.Quadrata

                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pfi(0).x), CSng(pfi(0).y), CSng(pfi(1).x), CSng(pfi(1).y), CSng(pfi(2).x), CSng(pfi(2).y), CSng(pfi(3).x), CSng(pfi(3).y))
                dis.PoligonoPieno(br, pfr)

        End Select

    End Sub
    ''' <summary>
    ''' End arrowhead: the same shapes, apex at the midpoint of side 1-2, which lies on the line
    ''' end; PallinoPieno here also draws the crossing line.
    ''' </summary>
    Private Sub DisegnaFrecciaFinale(ByVal dis As WGdiDisegnatore, ByVal pff() As G2dPunto, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf,
                                       ByVal col As Color, ByVal pn As Drawing.Pen, ByVal br As Drawing.Brush, ByVal sfre As TipoPuntaFreccia, ByVal opzd As OpzDisegno)
        Dim pcent As G2dPunto

        pff(0) = tr_fd.Trasforma(tr_rf.Trasforma(pff(0)))
        pff(1) = tr_fd.Trasforma(tr_rf.Trasforma(pff(1)))
        pff(2) = tr_fd.Trasforma(tr_rf.Trasforma(pff(2)))
        pff(3) = tr_fd.Trasforma(tr_rf.Trasforma(pff(3)))

        Select Case sfre

            Case TipoPuntaFreccia.PallinoVuoto
                'Crea Punti Medi di Spigoli Opposti
                pcent = G2d.PuntoMedio(pff(0), pff(1), 0.5)
                Dim pces = G2d.PuntoMedio(pff(2), pff(3), 0.5)
                'Disegna Linea
                dis.Linea(pn, pcent.x, pcent.y, pces.x, pces.y)
                'Disegna Cerchio Centrato sulla Linea
                Dim pcr = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(pff(0), pff(1)))
                dis.CerchioBordo(pn, pcr.x, pcr.y, dcr)

            Case TipoPuntaFreccia.PallinoPieno
                'Crea Punti Medi di Spigoli Opposti
                pcent = G2d.PuntoMedio(pff(0), pff(1), 0.5)
                Dim pces = G2d.PuntoMedio(pff(2), pff(3), 0.5)
                'Disegna Linea
                dis.Linea(pn, pcent.x, pcent.y, pces.x, pces.y)
                'Disegna Cerchio Centrato tra Spigoli Opposti
                Dim pcr = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(pff(0), pff(1)))
                dis.CerchioPieno(br, pcr.x, pcr.y, dcr)

            Case TipoPuntaFreccia.ObliquoA

                'Crea Punti di Tratteggio dei Bordi Paralleli
                Dim pa1 = G2d.PuntoMedio(pff(0), pff(1), 0.5)
                Dim pa2 = G2d.PuntoMedio(pff(2), pff(3), 0.5)
                'Disegna Linee
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Punti di Tratteggio tra Bordi Ortogonali
                pa1 = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                ' The short line goes from the centre to the midpoint of side 0-3, the side facing
                ' back along the line.
                pa2 = G2d.PuntoMedio(pff(0), pff(3), 0.5)
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Disegna Linea tra alcuni Vertici Opposti
                dis.Linea(pn, pff(1).x, pff(1).y, pff(3).x, pff(3).y)

            Case TipoPuntaFreccia.ObliquoB
                'Crea Punti di Tratteggio dei Bordi Paralleli
                Dim pa1 = G2d.PuntoMedio(pff(0), pff(1), 0.5)
                Dim pa2 = G2d.PuntoMedio(pff(2), pff(3), 0.5)
                'Disegna Linee
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Punti di Tratteggio tra Bordi Ortogonali
                pa1 = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                pa2 = G2d.PuntoMedio(pff(0), pff(3), 0.5)
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Disegna Linea tra alcuni Vertici Opposti
                dis.Linea(pn, pff(0).x, pff(0).y, pff(2).x, pff(2).y)

            Case TipoPuntaFreccia.FrecciaVuota

                dis.Linea(pn, pff(1).x, pff(1).y, pff(2).x, pff(2).y)
                pcent = G2d.PuntoMedio(pff(1), pff(2), 0.5)
                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pcent.x), CSng(pcent.y), CSng(pff(0).x), CSng(pff(0).y), CSng(pff(3).x), CSng(pff(3).y))
                dis.PoligonoBordo(pn, pfr)

            Case TipoPuntaFreccia.FrecciaPiena

                dis.Linea(pn, pff(1).x, pff(1).y, pff(2).x, pff(2).y)
                pcent = G2d.PuntoMedio(pff(1), pff(2), 0.5)
                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pcent.x), CSng(pcent.y), CSng(pff(0).x), CSng(pff(0).y), CSng(pff(3).x), CSng(pff(3).y))
                dis.PoligonoPieno(br, pfr)

            Case TipoPuntaFreccia.Quadrata

                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pff(0).x), CSng(pff(0).y), CSng(pff(1).x), CSng(pff(1).y), CSng(pff(2).x), CSng(pff(2).y), CSng(pff(3).x), CSng(pff(3).y))
                dis.PoligonoPieno(br, pfr)

        End Select


    End Sub
    ''' <summary>
    ''' Vector tip: apex at the midpoint of side 1-2; the triangle kinds draw no extra line across
    ''' the base.
    ''' </summary>
    Private Sub DisegnaFrecciaPunta(ByVal dis As WGdiDisegnatore, ByVal pff() As G2dPunto, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf,
                                    ByVal col As Color, ByVal pn As Drawing.Pen, ByVal br As Drawing.Brush, ByVal sfre As TipoPuntaFreccia, ByVal opzd As OpzDisegno)
        Dim pcent As G2dPunto

        pff(0) = tr_fd.Trasforma(tr_rf.Trasforma(pff(0)))
        pff(1) = tr_fd.Trasforma(tr_rf.Trasforma(pff(1)))
        pff(2) = tr_fd.Trasforma(tr_rf.Trasforma(pff(2)))
        pff(3) = tr_fd.Trasforma(tr_rf.Trasforma(pff(3)))

        Select Case sfre

            Case TipoPuntaFreccia.PallinoVuoto
                'Disegna Cerchio Centrato tra Spigoli Opposti
                Dim pcr = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(pff(0), pff(1)))
                dis.CerchioBordo(pn, pcr.x, pcr.y, dcr)

            Case TipoPuntaFreccia.PallinoPieno
                'Disegna Cerchio Centrato tra Spigoli Opposti
                Dim pcr = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(pff(0), pff(1)))
                dis.CerchioPieno(br, pcr.x, pcr.y, dcr)

            Case TipoPuntaFreccia.ObliquoA

                'Crea Punti di Tratteggio dei Bordi Paralleli
                Dim pa1 = G2d.PuntoMedio(pff(0), pff(1), 0.5)
                Dim pa2 = G2d.PuntoMedio(pff(2), pff(3), 0.5)
                'Disegna Linee
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Punti di Tratteggio tra Bordi Ortogonali
                pa1 = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                pa2 = G2d.PuntoMedio(pff(0), pff(3), 0.5)
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Disegna Linea tra alcuni Vertici Opposti
                dis.Linea(pn, pff(1).x, pff(1).y, pff(3).x, pff(3).y)

            Case TipoPuntaFreccia.ObliquoB
                'Crea Punti di Tratteggio dei Bordi Paralleli
                Dim pa1 = G2d.PuntoMedio(pff(0), pff(1), 0.5)
                Dim pa2 = G2d.PuntoMedio(pff(2), pff(3), 0.5)
                'Disegna Linee
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Punti di Tratteggio tra Bordi Ortogonali
                pa1 = G2d.PuntoMedio(pff(0), pff(2), 0.5)
                pa2 = G2d.PuntoMedio(pff(0), pff(3), 0.5)
                dis.Linea(pn, pa1.x, pa1.y, pa2.x, pa2.y)
                'Disegna Linea tra alcuni Vertici Opposti
                dis.Linea(pn, pff(0).x, pff(0).y, pff(2).x, pff(2).y)

            Case TipoPuntaFreccia.FrecciaVuota

                pcent = G2d.PuntoMedio(pff(1), pff(2), 0.5)
                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pcent.x), CSng(pcent.y), CSng(pff(0).x), CSng(pff(0).y), CSng(pff(3).x), CSng(pff(3).y))
                dis.PoligonoBordo(pn, pfr)

            Case TipoPuntaFreccia.FrecciaPiena

                pcent = G2d.PuntoMedio(pff(1), pff(2), 0.5)
                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pcent.x), CSng(pcent.y), CSng(pff(0).x), CSng(pff(0).y), CSng(pff(3).x), CSng(pff(3).y))
                dis.PoligonoPieno(br, pfr)

            Case TipoPuntaFreccia.Quadrata

                Dim pfr() As Drawing.PointF = WGdi.CreaArrayPointF(CSng(pff(0).x), CSng(pff(0).y), CSng(pff(1).x), CSng(pff(1).y), CSng(pff(2).x), CSng(pff(2).y), CSng(pff(3).x), CSng(pff(3).y))
                dis.PoligonoPieno(br, pfr)

        End Select

    End Sub
    ''' <summary>
    ''' Transforms ptac in place, then draws: dots use the centre of the square and its side as
    ''' diameter, vertical kinds one line between the two points; Nessuno with its single point
    ''' draws nothing.
    ''' </summary>
    Private Sub DisegnaTacca(ByVal dis As WGdiDisegnatore, ByVal ptac() As G2dPunto, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf,
                                    ByVal col As Color, ByVal pn As Drawing.Pen, ByVal br As Drawing.Brush, ByVal stac As TipoTacca, ByVal opzd As OpzDisegno)

        'Trasforma Tacca
        For ita As Integer = 0 To ptac.Length - 1
            ptac(ita) = tr_fd.Trasforma(tr_rf.Trasforma(ptac(ita)))
        Next

        'Disegna in base al Tipo
        Select Case stac

            Case TipoTacca.PallinoVuoto
                'Disegna Cerchio Centrato tra Spigoli Opposti
                Dim pcr = G2d.PuntoMedio(ptac(0), ptac(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(ptac(0), ptac(1)))
                dis.CerchioBordo(pn, pcr.x, pcr.y, dcr)

            Case TipoTacca.PallinoPieno
                'Disegna Cerchio Centrato tra Spigoli Opposti
                Dim pcr = G2d.PuntoMedio(ptac(0), ptac(2), 0.5)
                Dim dcr = Math.Sqrt(G2d.DistanzaPuntoPunto2(ptac(0), ptac(1)))
                dis.CerchioPieno(br, pcr.x, pcr.y, dcr)

            Case TipoTacca.Verticale, TipoTacca.VerticaleSotto, TipoTacca.VerticaleSopra

                'Disegna Linea
                dis.Linea(pn, ptac(0).x, ptac(0).y, ptac(1).x, ptac(1).y)

        End Select


    End Sub
#End Region

#End Region

#Region "Esporta Elementi"

    Public Sub EsportaSegmento(ByVal sc As ICadDxfDisegno, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal tr_rf As G2dTrasf, _
                               ByVal col As Color, ByVal csttr As CadStileTratto)

        ' Element writers forward to the ICadDxfDisegno in real units with tr_rf; no device
        ' transform is involved.
        sc.ScriviSegmento(p0, p1, tr_rf, col, csttr)

    End Sub
    Public Sub EsportaArco(ByVal sc As ICadDxfDisegno, ByVal c As G2dPunto, ByVal r As Double, ByVal ai As Double, ByVal af As Double, ByVal tr_rf As G2dTrasf, _
                           ByVal col As Color, ByVal csttr As CadStileTratto)

        sc.ScriviArco(c, r, ai, af, tr_rf, col, csttr)

    End Sub
    Public Sub EsportaCerchio(ByVal sc As ICadDxfDisegno, ByVal c As G2dPunto, ByVal r As Double, ByVal tr_rf As G2dTrasf, _
                              ByVal col As Color, ByVal csttr As CadStileTratto, cstre As CadStileRetino)

        sc.ScriviCerchio(c, r, tr_rf, col, csttr, cstre)

    End Sub
    Public Sub EsportaPoligono(ByVal sc As ICadDxfDisegno, ByVal pol As G2dPoligono, ByVal tr_rf As G2dTrasf, _
                               ByVal col As Color, ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino)

        sc.ScriviPoligono(pol, tr_rf, col, csttr, cstre)

    End Sub
    Public Sub EsportaPolilinea(ByVal sc As ICadDxfDisegno, ByVal pol As G2dPolilinea, ByVal tr_rf As G2dTrasf, _
                                ByVal col As Color, ByVal csttr As CadStileTratto)

        sc.ScriviPolilinea(pol, tr_rf, col, csttr)

    End Sub
    ''' <summary>
    ''' Passes the two measured points and, as text reference, the midpoint of their projections on
    ''' the dimension line.
    ''' </summary>
    Public Sub EsportaQuota(ByVal sc As ICadDxfDisegno, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pte As G2dPunto, ByVal ta As Boolean, ByVal s As String, ByVal taq As TipoQuota, _
                            ByVal all As G2d.Allineamento, ByVal tr_rf As G2dTrasf, _
                            ByVal col As Color, ByVal cstqu As CadStileQuota)
        Dim pq0_(0 To 1), pq1_(0 To 1) As G2dPunto

        CalcEleQuotaCalcolaPunti(p0, p1, pte, taq, pq0_, pq1_)
        sc.ScriviQuota(pq0_(0), pq0_(1), G2d.PuntoMedio(pq1_(0), pq1_(1), 0.5), ta, s, taq, all, tr_rf, col, cstqu)
    End Sub
    Public Sub EsportaTesto(ByVal sc As ICadDxfDisegno, ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal tr_rf As G2dTrasf, ByVal col As Color, ByVal cstte As CadStileTesto)

        sc.ScriviTesto(p0, s, ang, all, tr_rf, col, cstte)

    End Sub
    ''' <summary>
    ''' A text box goes out as plain DXF text, without the outline. ada only chooses placement:
    ''' without adaptation the margin corner rotated about p0 with the swapped alignment, otherwise
    ''' the anchor from CalcEleCasellaTestoAllineamento; no font fitting happens. The angle goes out
    ''' in degrees.
    ''' </summary>
    Public Sub EsportaCasellaTesto(ByVal sc As ICadDxfDisegno, ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, ByVal all As G2d.Allineamento,
                                   ByVal ada As MCAdattamento, marg As G2d.MarginiRett, ByVal tr_rf As G2dTrasf, ByVal col As Color, ByVal cstte As CadStileTesto)
        Dim p0_ As G2dPunto, b_ As G2dVettore, vtr As G2dVettore
        Dim pt(0 To 3) As G2dPunto, ptt As G2dPunto, algg_ As G2d.Allineamento

        If ada = MCAdattamento.Nessuno Then

            'Disegna con la sovrapposizione di Margini, Allineamento ed Angolo G2d.Punto--------------------------------------------

            CalcEleCasellaTestoMargini(p0, bas, alt, marg, p0_.x, p0_.y, b_.u, b_.v)
            If (ang <> 0) Then
                vtr = New G2dVettore(p0, p0_)
                vtr.Ruota(ang)
                p0_ = p0 + vtr
            End If

            'Calcola Angolo Testo
            vtr = New G2dVettore(1.0, 0.0)
            vtr.Ruota(ang)
            ang = vtr.Angolo

            'Calcola Allineamento Testo
            all = CalcEleCasellaTestoAllineamento(all)

            'Disegna il Testo
            sc.ScriviTesto(p0_, txt, ang * 180 / Math.PI, all, tr_rf, col, cstte)

        Else

            'Disegna Spostando il Testo all'Interno della Casella in Relazione ai Margini----------------------------------------------------------------

            CalcEleCasellaTestoPuntiMargini(p0, bas, alt, ang, marg, pt)

            'Ottieni Base, Altezza, Angolo
            bas = Math.Sqrt(G2d.DistanzaPuntoPunto2(pt(0), pt(1)))
            alt = Math.Sqrt(G2d.DistanzaPuntoPunto2(pt(0), pt(3)))
            Dim vt_ As New G2dVettore(1.0, 0.0)
            vt_.Ruota(ang)
            ang = vt_.Angolo

            'Calcola Punto e Allineamento del Testo
            algg_ = all
            CalcEleCasellaTestoAllineamento(all, pt, ptt, algg_)

            sc.ScriviTesto(ptt, txt, ang * 180 / Math.PI, algg_, tr_rf, col, cstte)

        End If

    End Sub
    ''' <summary>
    ''' Writes the mesh as DXF: with border or background, each triangle becomes a polygon in its ct
    ''' color; with contours or fill, contour segments per level colored by ColoreLivello. Filled
    ''' bands are not written as areas.
    ''' </summary>
    Public Sub EsportaMagliaTri(sc As ICadDxfDisegno, p As G2dInsPunti, i() As Integer, ct() As Color, cv() As Double, tr_rf As G2dTrasf, col As Color, cstma As CadStileMaglia)
        Dim nme As Integer
        Dim csttr As CadStileTratto, csttrx As CadStileTratto
        Dim cstre As CadStileRetino = Nothing
        Dim pol As G2dPoligono
        Dim cii, cij, cik As Integer
        Dim ifr As Integer
        Dim cci, ccj, cck As Integer, pti, ptj, ptk As G2dPunto, lvi As Double, lvj As Double, lvk As Double
        Dim ill As Integer, lil As Double, coli As Color, con As Boolean
        Dim pl0, pl1 As G2dPunto

        ' Same triangle count rule as DisegnaMagliaTri.
        nme = Math.Min(i.Length \ 3, ct.Length)

#Region "Tratto del Contorno (coincidente con il Bordo) e Retino di Sfondo"
        If cstma.DisegnaBordo OrElse cstma.DisegnaSfondo Then

            'Crea Tratto di Bordo
            csttr = New CadStileTratto(cstma.Nome, CadStileBase.TipoMedoto.Automatico, True, False)
            csttr.DimensioniStile = cstma.DimensioniStile
            csttr.Tratto = cstma.Bordo
            csttr.UsaRiempimento = cstma.UsaRiempimentoBordo
            csttr.Riempimento = cstma.RiempimentoBordo

            cstre = New CadStileRetino(cstma.Nome, CadStileBase.TipoMedoto.Predefinito, False, False)

            'Disegna Contorno
            pol = New G2dPoligono(3)
            For ifr = 0 To nme - 1
                cii = i(3 * ifr) : cij = i(3 * ifr + 1) : cik = i(3 * ifr + 2)
                pol(0) = p(cii) : pol(1) = p(cij) : pol(2) = p(cik)
                sc.ScriviPoligono(pol, tr_rf, ct(ifr), csttr, cstre)
            Next
        End If
#End Region

#Region "Tratto del Contorno (non coincidente con il Bordo) e Punti Isovalore"
        If cstma.DisegnaContorno OrElse cstma.DisegnaRiempimento Then
            If (cstma.Riempimento.Livelli.Length > 0) AndAlso (cstma.Riempimento.Colori.Length > 0) Then

                'Crea Tratto di Isolinea
                csttrx = New CadStileTratto(cstma.Nome, CadStileBase.TipoMedoto.Automatico, True, False)
                csttrx.DimensioniStile = cstma.DimensioniStile
                csttrx.Tratto = cstma.Contorno
                csttrx.UsaRiempimento = cstma.UsaRiempimentoContorno
                csttrx.Riempimento = cstma.RiempimentoContorno

                'Disegna Punti Isovalore
                For ifr = 0 To nme - 1
                    cci = i(3 * ifr) : ccj = i(3 * ifr + 1) : cck = i(3 * ifr + 2)
                    pti = p(cci) : ptj = p(ccj) : ptk = p(cck)
                    lvi = cv(cci) : lvj = cv(ccj) : lvk = cv(cck)

                    'Disegna Curve di Livello
                    For ill = 0 To cstma.Riempimento.Livelli.Length - 1
                        lil = cstma.Riempimento.Livelli(ill)
                        con = G2d.IsolineaTri(pti, lvi, ptj, lvj, ptk, lvk, lil, pl0, pl1)
                        If con Then
                            coli = cstma.Riempimento.ColoreLivello(cstma.Riempimento.Livelli(ill))
                            sc.ScriviSegmento(pl0, pl1, tr_rf, coli, csttrx)
                        End If
                    Next
                Next

            End If
        End If
#End Region

    End Sub
#End Region

#Region "Limiti Elementi"
    ''' <summary>
    ''' Sheet-space bounds: the arc's own limits mapped through tr_rf, without tr_fd.
    ''' </summary>
    Public Function LimitiArco(ByVal dis As WGdiDisegnatore, ByVal arc As G2dArco, ByVal tr_rf As G2dTrasf, _
                               ByVal csttr As CadStileTratto) As G2dRett
        Dim rtr As G2dRett

        rtr = arc.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr
    End Function
    Public Function LimitiCerchio(ByVal dis As WGdiDisegnatore, ByVal cer As G2dCerchio, ByVal tr_rf As G2dTrasf, _
                                  ByVal csttr As CadStileTratto, cstre As CadStileRetino) As G2dRett
        Dim rtr As G2dRett

        rtr = cer.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr
    End Function
    Public Function LimitiGradienteQuad(dis As WGdiDisegnatore, qua As G2dQuadrilatero, tr_rf As G2dTrasf, cstim As CadStileImmagine) As G2dRett
        Dim rtr As G2dRett

        rtr = qua.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr

    End Function
    Public Function LimitiGradienteTri(dis As WGdiDisegnatore, tri As G2dTriangolo, tr_rf As G2dTrasf, cstim As CadStileImmagine) As G2dRett
        Dim rtr As G2dRett

        rtr = tri.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr

    End Function
    Public Function LimitiMagliaTri(dis As WGdiDisegnatore, pt As G2dInsPunti, tr_rf As G2dTrasf, cstim As CadStileMaglia) As G2dRett
        Dim rtr As G2dRett

        rtr = pt.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr

    End Function
    ''' <summary>
    ''' Bounds of the rotated box outline in sheet space.
    ''' </summary>
    Public Function LimitiCasellaTesto(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal ang As Double,
                                       tr_rf As G2dTrasf, ByVal cstte As CadStileTesto) As G2dRett
        Dim qtr As G2dQuadrilatero
        Dim rtr As G2dRett


        'Calcola Punti della Casella
        qtr = CalcEleCasellaTestoQuadrilateroContorno(p0, bas, alt, ang)
        qtr.Trasforma(tr_rf)

        'Crea Limite
        rtr = qtr.Limiti

        Return rtr

    End Function
    Public Function LimitiPoligono(ByVal dis As WGdiDisegnatore, ByVal pol As G2dPoligono, ByVal tr_rf As G2dTrasf, _
                               ByVal csttr As CadStileTratto, ByVal cstre As CadStileRetino) As G2dRett
        Dim rtr As G2dRett

        rtr = pol.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr
    End Function
    Public Function LimitiPolilinea(ByVal dis As WGdiDisegnatore, ByVal pol As G2dPolilinea, ByVal tr_rf As G2dTrasf, _
                                    ByVal csttr As CadStileTratto) As G2dRett
        Dim rtr As G2dRett

        rtr = pol.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr
    End Function
    ''' <summary>
    ''' Sheet-space bounds of a dimension: the U-shaped polyline, both arrow quadrilaterals and the
    ''' text quadrilateral. Arrow points come back in real units and are transformed here; the text
    ''' quadrilateral is already in sheet space and is included as is. With DisegnaSoloTesto only
    ''' the text counts.
    ''' </summary>
    Public Function LimitiQuota(ByVal dis As WGdiDisegnatore, ByVal pq0 As G2dPunto, ByVal pq1 As G2dPunto, ByVal pqt As G2dPunto, _
                                ByVal taq As TipoQuota, ByVal all As G2d.Allineamento, ByVal tesq As String, _
                                ByVal tr_rf As G2dTrasf, ByVal cstqu As CadStileQuota) As G2dRett
        Dim pq(0 To 3), pf(0 To 3) As G2dPunto                    'Punto Iniziale e Finale della Punta delle Frecce
        Dim pl As G2dPolilinea                                      'Punti della Linea di Quota
        Dim rtr As G2dRett                                          'Limiti della Quota

        If Not cstqu.DisegnaSoloTesto Then

            'Crea Polilinea della Quota Allineata
            pl = CalcEleQuotaCalcolaPoli(pq0, pq1, pqt, taq)
            pl.Trasforma(tr_rf)

            'Crea Parte Rettilinea della Quota
            rtr = pl.Limiti

            'Calcola Parte Quadrilatera e Circolare della Quota
            CalcEleQuotaCalcolaQuadriCircFrecce(pq0, pq1, pqt, taq, tr_rf, cstqu, pq, pf)

            'Includi Parte Quadrilatera e Circolare della Quota nell'Ingombro
            rtr.Includi(tr_rf.Trasforma(pq(0)))
            rtr.Includi(tr_rf.Trasforma(pq(1)))
            rtr.Includi(tr_rf.Trasforma(pq(2)))
            rtr.Includi(tr_rf.Trasforma(pq(3)))
            rtr.Includi(tr_rf.Trasforma(pf(0)))
            rtr.Includi(tr_rf.Trasforma(pf(1)))
            rtr.Includi(tr_rf.Trasforma(pf(2)))
            rtr.Includi(tr_rf.Trasforma(pf(3)))
            CalcEleQuotaCalcolaQuadriCircTesto(dis, pq0, pq1, pqt, taq, all, tesq, tr_rf, cstqu, pq)
            rtr.Includi(pq(0))
            rtr.Includi(pq(1))
            rtr.Includi(pq(2))
            rtr.Includi(pq(3))

            'Restituisce Ingombro
            Return rtr

        Else
            'Circondato di Testo della Quota
            CalcEleQuotaCalcolaQuadriCircTesto(dis, pq0, pq1, pqt, taq, all, tesq, tr_rf, cstqu, pq)
            ' Rectangle built from the four text corners.
            Return New G2dRett(pq)

        End If

    End Function
    ''' <summary>
    ''' Starts from the leader pt-pl, then adds the text quadrilateral and, unless only text is
    ''' drawn, every measured point and every tick, all in sheet space.
    ''' </summary>
    Public Function LimitiQuotaConnessa(ByVal dis As WGdiDisegnatore, ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                        ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal tesq As String, _
                                        ByVal tr_rf As G2dTrasf, ByVal sqc As CadStileQuotaConnessa) As G2dRett
        Dim ptes(0 To 3) As G2dPunto                              'G2d.Punto di Inserimento Testo
        Dim rtr As G2dRett                                        'Limiti della Quota

        'Crea Punto di Cancellazione
        rtr = New G2dRett(tr_rf.Trasforma(pt), tr_rf.Trasforma(pl))
        rtr.Positivo = True

        'Calcola Parte Quadrilatera e Circolare della Quota
        CalcEleQuotaConnessaQuadriCircTesto(dis, pt, pl, pq, all, ang, tesq, tr_rf, sqc, ptes)

        'Includi Parte Quadrilatera e Circolare della Quota nell'Ingombro
        rtr.Includi(ptes)

        If Not sqc.DisegnaSoloTesto Then

            'Calcola Parte Quadrilatera e Circolare della Quota
            For i As Integer = 0 To pq.Length - 1
                rtr.Includi(tr_rf.Trasforma(pq(i)))
            Next

            'Includi Tacche nell'Ingombro
            For i As Integer = 0 To pq.Length - 1
                Dim ptac() As G2dPunto = Nothing
                Dim esito = CalcEleQuotaConnessaPuntiTacca(pt, pl, pq, i, tr_rf, sqc, ptac)
                If esito Then
                    For j As Integer = 0 To ptac.Length - 1
                        rtr.Includi(tr_rf.Trasforma(ptac(j)))
                    Next
                End If
            Next

        End If

        'Restituisce Ingombro
        Return rtr

    End Function
    ''' <summary>
    ''' A line has no extent; the bounds are the single point p0 mapped through tr_rf.
    ''' </summary>
    Public Function LimitiRetta(ByVal dis As WGdiDisegnatore, ByVal ret As G2dRetta, ByVal tr_rf As G2dTrasf, ByVal csttr As CadStileTratto) As G2dRett
        Dim rtr As G2dRett

        rtr = New G2dRett(ret.p0, ret.p0)
        rtr.Trasforma(tr_rf)

        Return rtr
    End Function
    ''' <summary>
    ''' Bounds of a graduated scale: every label quadrilateral, the line unless only text is drawn,
    ''' and every tick. Scale points come from CalcEleScalaGraduataCalcolaPunti, with the spacing
    ''' from CalcEleScalaGraduataDistMediaTesti.
    ''' </summary>
    Public Function LimitiScalaGraduata(ByVal dis As WGdiDisegnatore, ByVal v0 As Double, ByVal v1 As Double, ByVal ps As Double, ByVal seg As G2dSegmento, _
                                        ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal tr_rf As G2dTrasf, ByVal ssg As CadStileScalaGraduata) As G2dRett
        Dim dimtac As Double                            'Dimensione delle Tacche
        Dim dst As Double
        Dim isp As Integer
        Dim itc As Integer
        Dim ptac() As G2dPunto                          'Punti della Tacca di Scala
        Dim pv(-1) As G2dPunto                          'Punti di Scala
        Dim vv(-1) As Double                            'Valori numerici
        Dim rtr As G2dRett
        Dim pqt(0 To 3) As G2dPunto

        dst = CalcEleScalaGraduataDistMediaTesti(dis, v0, v1, all, ang, tr_rf, ssg)
        dimtac = LunghezzaRealeDaStile(ssg.DimensioniTacche, ssg.DimensioniStile, tr_rf.MatScalaMediata)

        'Calcola Punti della Scala
        CalcEleScalaGraduataCalcolaPunti(dst, seg.p0, seg.p1, ps, v0, v1, pv, vv)

        'Inizializza Ingombro con il Primo Quadrilatero di Sfondo del Testo
        CalcEleScalaGraduataQuadriCircTesto(dis, seg, all, ang, pv, vv, 0, tr_rf, ssg, pqt)
        ' CalcEleScalaGraduataCalcolaPunti returns at least one point on every path, so index 0
        ' exists.
        rtr = New G2dRett(pqt)

        'Includi Tutti gli Altri Quadrilateri nel Limite
        For isp = 1 To pv.Length - 1
            CalcEleScalaGraduataQuadriCircTesto(dis, seg, all, ang, pv, vv, isp, tr_rf, ssg, pqt)
            rtr.Includi(pqt(0))
            rtr.Includi(pqt(1))
            rtr.Includi(pqt(2))
            rtr.Includi(pqt(3))
        Next

        'Includi l'Asta nel Limite
        If (Not ssg.DisegnaSoloTesto) Then
            rtr.Includi(tr_rf.Trasforma(seg.p0))
            rtr.Includi(tr_rf.Trasforma(seg.p1))
        End If

        'Includi Tacche
        For isp = 0 To pv.Length - 1
            'Calcola Punti delle Tacche
            ptac = CalcEleTaccaCalcola(dimtac, seg.p0, seg.p1, pv(isp), ssg.StileTacche)
            For itc = 0 To ptac.Length - 1
                rtr.Includi(tr_rf.Trasforma(ptac(itc)))
            Next
        Next

        Return rtr

    End Function
    Public Function LimitiSegmento(ByVal dis As WGdiDisegnatore, ByVal seg As G2dSegmento, ByVal tr_rf As G2dTrasf, _
                                   ByVal csttr As CadStileTratto) As G2dRett
        Dim rtr As G2dRett

        rtr = seg.Limiti
        rtr.Trasforma(tr_rf)

        Return rtr
    End Function
    ''' <summary>
    ''' Bounds of the measured text quadrilateral, already in sheet space.
    ''' </summary>
    Public Function LimitiTesto(dis As WGdiDisegnatore, p0 As G2dPunto, txt As String, all As G2d.Allineamento, ang As Double, tr_rf As G2dTrasf, cstte As CadStileTesto) As G2dRett
        Dim qtr(0 To 3) As G2dPunto
        Dim rtr As G2dRett

        'Calcola G2d.Punti di Ingombro Quadrilatero
        CalcEleTestoQuadriCirc(dis, p0, txt, all, ang, tr_rf, cstte, qtr)

        'Crea Limite
        rtr = New G2dRett(qtr(0), qtr(1))
        rtr.Includi(qtr(2))
        rtr.Includi(qtr(3))

        Return rtr
    End Function
    ''' <summary>
    ''' Whole shaft, arrow quadrilateral and label quadrilateral. pf is reused for the label, which
    ''' CalcEleVettoreQuadriCircTesto returns already transformed, so it is included without tr_rf.
    ''' </summary>
    Public Function LimitiVettore(ByVal dis As WGdiDisegnatore, ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal ac As Boolean, _
                                  ByVal all As G2d.Allineamento, ByVal tes As String, ByVal tr_rf As G2dTrasf, _
                                  ByVal stve As CadStileVettore) As G2dRett
        Dim pf(0 To 3) As G2dPunto
        Dim sa As G2dSegmento
        Dim rtr As G2dRett

        'Crea Segmento dell'Asta del Vettore
        sa = CalcEleVettoreSegmentoAsta(p, v, ac, tr_rf, stve, True)
        ' The shaft is transformed in place before its limits are taken.
        sa.Trasforma(tr_rf)
        rtr = sa.Limiti

        'Calcola G2d.Punti di Ingombro Quadrilatero della Punta della Freccia
        CalcEleVettoreQuadriCircFreccia(p, v, ac, tr_rf, stve, pf)

        'Aggiungi Punta della Freccia
        rtr.Includi(tr_rf.Trasforma(pf(0)))
        rtr.Includi(tr_rf.Trasforma(pf(1)))
        rtr.Includi(tr_rf.Trasforma(pf(2)))
        rtr.Includi(tr_rf.Trasforma(pf(3)))

        'Calcola G2d.Punti di Ingombro Quadrilatero del Testo
        CalcEleVettoreQuadriCircTesto(dis, p, v, ac, all, tes, tr_rf, stve, pf)

        'Aggiungi Testo
        rtr.Includi(pf(0))
        rtr.Includi(pf(1))
        rtr.Includi(pf(2))
        rtr.Includi(pf(3))

        Return rtr


    End Function
#End Region

End Module
