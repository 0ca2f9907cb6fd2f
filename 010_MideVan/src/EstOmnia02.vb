' Builds the CAD drawing support for an EC2 reinforced-concrete section result: per-material
' display options, drawing styles sized from the section's overall extent, and on-screen labels
' for points picked on the stress and rebar diagrams. PreparaPfdEC2 runs the size, style and
' geometry steps in that order, and PreparaStili reads m_ingo for every thickness and text height.
' InfoPunto reads the info string of the picked entity, dispatches on its pfd_tipo tag, and labels
' the value at that point. The query methods share the fields m_vean, m_angan, m_polt, m_tens,
' m_tfer and m_punf, and the labelling methods return early while m_sten or m_sfer is not positive
' or m_polt is Nothing.
Imports System.Math
Imports System.Windows.Forms

Imports [IS].IFC

Imports [IS].Viste

Imports p_calsez

<CLSCompliant(False)>
Public Module EstOmnia02

#Region "Disegno di una sezione di cemento armato (EC2)."

    Partial Public Class DatiDisegnoPfdEC2

        Private Const DEFO_NULLA As Double = 0.000001
        Private Const TENS_NULLA As Double = 0.0001
        '
        '--------------------------------------------------------------------------------
        'Coefficienti che, moltiplicati per l'ingombro, danno le grandezze assolute del disegno.
        Private Const coe_sptrco As Single = 0.002
        Private Const coe_sptrfo As Single = 0.002
        Private Const coe_sptrfe As Single = 0.002
        Private Const coe_sptrdg As Single = 0.002
        Private Const coe_sptriv As Single = 0.004
        Private Const coe_diiv As Single = 0.01
        Private Const coe_sptrpc As Single = 0.001
        Private Const coe_sptrac As Single = 0.001
        Private Const coe_lutrac As Single = 0.02
        Private Const coe_diadis As Single = 0.05
        ''' <summary>
        ''' Also scales the gaps of the connecting-axis dash pattern in PreparaStili, as a fraction
        ''' of the dash length.
        ''' </summary>
        Private Const coe_dialar As Single = 0.25
        Private Const coe_diadp0 As Single = 0.0001
        Private Const coe_diadp1 As Single = 0.01
        Private Const coe_labafe As Single = 0.005
        Private Const coe_altedg As Single = 0.02
        Private Const coe_alteit As Single = 0.02

        '
        'Opzioni relative ai materiali.
        'I materiali sono individuati dal codice che precede il primo (a sinistra) trattino basso.
        '
        Public Class OpzioniMateriale
            '
            Public Sub New()
                ' Default options draw outlines in black and rebars in red.
                MyClass.New(True, Color.Black, True, Color.Red)
            End Sub

            ''' <summary>
            ''' Stores the four values as given, with no checks. dc and df switch outline and rebar
            ''' drawing on or off, and cc and cf are their colours.
            ''' </summary>
            Public Sub New(dc As Boolean, cc As Color, df As Boolean, cf As Color)
                m_dc = dc
                m_cc = cc
                m_df = df
                m_cf = cf
            End Sub

            Private m_dc As Boolean
            Private m_cc As Color
            Private m_df As Boolean
            Private m_cf As Color

            Public Property DisegnaContorni As Boolean
                Get
                    Return m_dc
                End Get
                Set(value As Boolean)
                    m_dc = value
                End Set
            End Property

            Public Property ColoreContorni As Color
                Get
                    Return m_cc
                End Get
                Set(value As Color)
                    m_cc = value
                End Set
            End Property

            Public Property DisegnaFerri As Boolean
                Get
                    Return m_df
                End Get
                Set(value As Boolean)
                    m_df = value
                End Set
            End Property

            Public Property ColoreFerri As Color
                Get
                    Return m_cf
                End Get
                Set(value As Color)
                    m_cf = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Keyed by material code, meaning the text before the first underscore of the material
        ''' name. Keys use the Dictionary default String comparer, so lookups are ordinal and
        ''' case-sensitive.
        ''' </summary>
        Private m_opzmat As Dictionary(Of String, OpzioniMateriale)

        ''' <summary>
        ''' Reading a code that has no entry, or Nothing, gives Nothing, because the lookup
        ''' exception is swallowed. Callers treat Nothing as "use defaults".
        ''' </summary>
        Default Public Property OpzMat(desmat As String) As OpzioniMateriale
            Get
                Try
                    Return m_opzmat(desmat)
                Catch ex As Exception
                End Try
                Return Nothing
            End Get
            Set(value As OpzioniMateriale)
                ' Dictionary indexer assignment adds a new key or replaces an existing one. The
                ' Add fallback is reached only when that assignment throws, and any error from Add
                ' is swallowed too, so the setter never raises.
                Try
                    m_opzmat(desmat) = value
                Catch ex As Exception
                    Try
                        Call m_opzmat.Add(desmat, value)
                    Catch
                    End Try
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Returns False, and leaves the dictionary unchanged, when the code is already present or
        ''' the key is Nothing. Unlike the indexer setter, it never replaces an existing entry.
        ''' </summary>
        Public Function OpzMatAggiungi(desmat As String, opzmat As OpzioniMateriale) As Boolean
            Try
                Call m_opzmat.Add(desmat, opzmat)
                Return True
            Catch ex As Exception
            End Try
            Return False
        End Function

        Public Function OpzMatAggiungi(desmat As String, dc As Boolean, cc As Color, df As Boolean, cf As Color) As Boolean
            Dim opzmat As New OpzioniMateriale(dc, cc, df, cf)
            Return OpzMatAggiungi(desmat, opzmat)
        End Function

        ''' <summary>
        ''' False when the code is absent. A Nothing key raises inside Remove, is caught, and also
        ''' gives False.
        ''' </summary>
        Public Function OpzMatRimuovi(desmat As String) As Boolean
            Try
                Return m_opzmat.Remove(desmat)
            Catch ex As Exception
            End Try
            Return False
        End Function

        Public Sub OpzMatSvuota()
            Call m_opzmat.Clear()
        End Sub
        '
        Private m_ingo As Single
        Private m_pmed As G2dPunto
        '
        Private m_sttrco As CadStileTratto, m_strepi, m_strevu As CadStileRetino, m_sttrfo As CadStileTratto, m_strefo As CadStileRetino, m_sttrfe As CadStileTratto, m_strefe As CadStileRetino, m_sttrdg As CadStileTratto,
            m_stredgde, m_stredgte, m_stredgfe As CadStileRetino, m_sttedg As CadStileTesto, m_sttriv As CadStileTratto, m_sttrpc As CadStileTratto, m_sttrac As CadStileTratto
        '
        Private m_pol() As G2dPoligono = {}
        '
        Private m_angan As Double
        ''' <summary>
        ''' m_vean is the direction used to measure positions across the section in
        ''' PuntoInLimitiSezione. It is also the direction along which value labels are shifted away
        ''' from the picked point.
        ''' </summary>
        Private m_vean, m_veno As G2dVettore 'Versore normale e opposto.
        Private m_pesup, m_peinf, m_pesin, m_pedes As G2dPunto
        Private m_desup, m_deinf, m_desin, m_dedes As Double
        Private m_diadis As Double
        Private m_dialar As Double
        ''' <summary>
        ''' m_pc0(0) and m_pc2(0) bound the section in PuntoInLimitiSezione.
        ''' </summary>
        Private m_pc0(1), m_pc1(1), m_pc2(1), m_pc3(5), m_pc4(5), m_pc5(5) As G2dPunto 'Punti cardine.
        '
        Private m_dan As Boolean = False
        ''' <summary>
        ''' Holds the two end points of the m_dan item.
        ''' </summary>
        Private m_pan(1) As G2dPunto
        '
        Private m_tesdef0, m_tesdef1 As String
        Private m_def0, m_def1, m_defomin, m_defomax, m_sdef As Double
        Private m_pold As G2dPoligono
        Private m_ip As G2dInsPunti
        Private m_diadp0, m_diadp1 As Double
        '
        Private m_pten As G2dInsPunti
        ''' <summary>
        ''' m_tens is indexed by the vertex number of m_polt minus one; see CercaTensione.
        ''' </summary>
        Private m_tensmin, m_tensmax As Double, m_tens() As Double = {}
        Private m_testen0, m_testen1, m_testen2 As String
        Private m_sten As Double
        Private m_polt As G2dPoligono
        '
        Private m_fermin, m_fermax As Double
        Private m_tesfer0, m_tesfer1, m_tesfer2 As String
        Private m_sfer As Double
        Private m_tfer() As Double = {}
        ''' <summary>
        ''' Holds two points per rebar. Rebar k uses entries 2k and 2k+1, and the label in
        ''' InfoPuntoFerr is placed at 2k+1. For example, rebar 3 is labelled at m_punf(7).
        ''' </summary>
        Private m_punf() As G2dPunto = {}

        ''' <summary>
        ''' Resets every scalar, style and geometry field. The array fields keep the empty arrays
        ''' from their declarations, so the diagram queries find no data until preparation fills
        ''' them.
        ''' </summary>
        Public Sub New()
            m_opzmat = New Dictionary(Of String, OpzioniMateriale)
            m_ingo = 0
            m_pmed = G2dPunto.Zero
            m_sttrco = Nothing
            m_strepi = Nothing
            m_strevu = Nothing
            m_sttrfo = Nothing
            m_strefo = Nothing
            m_sttrfe = Nothing
            m_strefe = Nothing
            m_sttrdg = Nothing
            m_stredgde = Nothing
            m_stredgte = Nothing
            m_stredgfe = Nothing
            m_sttedg = Nothing
            m_sttriv = Nothing
            m_sttrpc = Nothing
            m_sttrac = Nothing
            m_angan = 0
            m_vean = G2dVettore.Zero
            m_veno = G2dVettore.Zero
            m_pesup = G2dPunto.Zero
            m_peinf = G2dPunto.Zero
            m_pesin = G2dPunto.Zero
            m_pedes = G2dPunto.Zero
            m_desup = 0
            m_deinf = 0
            m_desin = 0
            m_dedes = 0
            m_diadis = 0
            m_dialar = 0
            m_dan = False
            m_tesdef0 = String.Empty
            m_tesdef1 = String.Empty
            m_def0 = 0
            m_def1 = 0
            m_defomin = 0
            m_defomax = 0
            m_sdef = 0
            m_pold = Nothing
            m_ip = Nothing
            m_diadp0 = 0
            m_diadp1 = 0
            m_pten = Nothing
            m_tensmin = 0
            m_tensmax = 0
            m_testen0 = String.Empty
            m_testen1 = String.Empty
            m_testen2 = String.Empty
            m_sten = 0
            m_polt = Nothing
            m_fermin = 0
            m_fermax = 0
            m_tesfer0 = String.Empty
            m_tesfer1 = String.Empty
            m_tesfer2 = String.Empty
            m_sfer = 0
        End Sub
        '
        Public Sub PreparaPfdEC2(pfd As p_calsez.pfd_classePrincipale.PfdEc2, dis As ICadDisegno, pdt As G2dPunto)
            ' The order matters because PreparaStili multiplies every size by m_ingo.
            CalcolaIngombro(pfd)
            PreparaStili(dis)
            PreparaGeometria(pfd, pdt)
        End Sub

        ''' <summary>
        ''' x and y are control coordinates, and dpix is the pick tolerance handed to
        ''' CadRicercaInfo. The found point comes back in sheet coordinates and is converted to
        ''' model coordinates before use. Pick results whose info string has no pfd_tipo=value tag,
        ''' or whose tag is neither dgtens nor dgferr, produce no label.
        ''' </summary>
        Public Sub InfoPunto(ccad As CtrMiniCad, x As Integer, y As Integer, dpix As Integer)
            Dim pr As G2dPunto = Nothing
            Dim si As String
            Dim sn As String = String.Empty
            si = String.Empty
            Dim sp As String = String.Empty
            Call ccad.CadRicercaInfo(x, y, dpix, sn, si, sp, pr)
            pr = ccad.CadPuntoRealeDaFoglio(pr.x, pr.y)
            If Not si.Contains("pfd_tipo") Then Return
            Dim st As CadStileTesto
            Dim tipo As String = String.Empty
            If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(si, "pfd_tipo", tipo, "=") Then Return
            ' The temporary-info text style is created on first use. Its height is then reset on
            ' every call, so it follows the current m_ingo; for example, m_ingo = 100 gives a
            ' height of 2.
            st = ccad.CadStili.StileTesto("PFDInfoTemporanee")
            If st Is Nothing Then st = ccad.CadStili.AggiungiStileTesto("PFDInfoTemporanee", m_ingo * coe_alteit, "Arial", False)
            st.DimensioniStile = Cad.DimensioniStile.UnitaModello
            st.Testo.Altezza = m_ingo * coe_alteit
            st.UsaBordo = False
            st.UsaRiempimentoTesto = False
            Call ccad.CadStili.AttivaStileTesto(st.Indice)
            Select Case tipo
                Case "dgtens"
                    InfoPuntoTens(ccad, si, sp, pr, st.Testo.Altezza)
                Case "dgferr"
                    InfoPuntoFerr(ccad, si, sp, pr, st.Testo.Altezza)
            End Select
        End Sub

        ''' <summary>
        ''' Accepts p when the product of its offset from m_pc0(0) with m_vean is between 0 and the
        ''' length of the segment from m_pc0(0) to m_pc2(0), both ends included. Only this one
        ''' coordinate is tested, so any position along the other direction passes.
        ''' </summary>
        Public Function PuntoInLimitiSezione(p As G2dPunto) As Boolean
            Dim vlim As New G2dVettore(m_pc0(0), m_pc2(0))
            Dim vpun As New G2dVettore(m_pc0(0), p)
            If vpun * m_vean < 0 Then Return False
            If vpun * m_vean > vlim.Modulo Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Looks up options through the contour's material pointer punmaa_ec2. Only the part of the
        ''' name before the first underscore is used, so "C25_30" looks up "C25". A name without an
        ''' underscore is used whole. Materials without options are drawn.
        ''' </summary>
        Private Function UsaContorno(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pcon As Integer) As Boolean
            Dim desmat As String = pfd.desmat_ec2(pfd.punmaa_ec2(pcon))
            Dim ptr As Integer = desmat.IndexOf("_"c)
            If ptr >= 0 Then desmat = desmat.Substring(0, ptr)
            Dim opz As OpzioniMateriale = OpzMat(desmat)
            If opz Is Nothing Then Return True
            Return opz.DisegnaContorni
        End Function

        ''' <summary>
        ''' Same lookup as UsaContorno, but through the rebar's material pointer punmaf_ec2, and it
        ''' returns the rebar flag instead.
        ''' </summary>
        Private Function UsaFerro(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pfer As Integer) As Boolean
            Dim desmat As String = pfd.desmat_ec2(pfd.punmaf_ec2(pfer))
            Dim ptr As Integer = desmat.IndexOf("_"c)
            If ptr >= 0 Then desmat = desmat.Substring(0, ptr)
            Dim opz As OpzioniMateriale = OpzMat(desmat)
            If opz Is Nothing Then Return True
            Return opz.DisegnaFerri
        End Function

        ''' <summary>
        ''' Falls back to black when the material code has no options.
        ''' </summary>
        Private Function ColoreContorno(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pcon As Integer) As Color
            Dim desmat As String = pfd.desmat_ec2(pfd.punmaa_ec2(pcon))
            Dim ptr As Integer = desmat.IndexOf("_"c)
            If ptr >= 0 Then desmat = desmat.Substring(0, ptr)
            Dim opz As OpzioniMateriale = OpzMat(desmat)
            If opz Is Nothing Then Return Color.Black
            Return opz.ColoreContorni
        End Function

        ''' <summary>
        ''' Without options, the colour comes from Col.Scala5 applied to the rebar's material
        ''' pointer, not from the fixed red of the default OpzioniMateriale.
        ''' </summary>
        Private Function ColoreFerro(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pfer As Integer) As Color
            Dim desmat As String = pfd.desmat_ec2(pfd.punmaf_ec2(pfer))
            Dim ptr As Integer = desmat.IndexOf("_"c)
            If ptr >= 0 Then desmat = desmat.Substring(0, ptr)
            Dim opz As OpzioniMateriale = OpzMat(desmat)
            If opz Is Nothing Then Return Col.Scala5(pfd.punmaf_ec2(pfer), False)
            Return opz.ColoreFerri
        End Function

        ''' <summary>
        ''' Each style is looked up by name and created only when missing. Its properties are then
        ''' overwritten every time, so styles already in the drawing are resized to the current
        ''' m_ingo. For example, m_ingo = 50 gives outline, hole, rebar and diagram lines of 0.1,
        ''' other-indication lines of 0.2, and diagram text 1 high.
        ''' </summary>
        Private Sub PreparaStili(dis As ICadDisegno)
            'Comuni
            m_sttrco = dis.Stili.StileTratto("PFDContorni")
            If m_sttrco Is Nothing Then m_sttrco = dis.Stili.AggiungiStileTratto("PFDContorni", m_ingo * coe_sptrco, False)
            m_sttrco.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttrco.Tratto.Spessore = m_ingo * coe_sptrco
            m_sttrco.UsaRiempimento = False
            '
            m_strepi = dis.Stili.StileRetino("PFDContorniPieni")
            If m_strepi Is Nothing Then m_strepi = dis.Stili.AggiungiStileRetino("PFDContorniPieni", False)
            m_strepi.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_strepi.UsaRiempimento = True
            m_strepi.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloCampitura
            m_strepi.Riempimento.MotivoColore = Color.Black
            m_strepi.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.MotivoPunti
            '
            m_strevu = dis.Stili.StileRetino("PFDContorniVuoti")
            If m_strevu Is Nothing Then m_strevu = dis.Stili.AggiungiStileRetino("PFDContorniVuoti", False)
            m_strevu.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_strevu.UsaRiempimento = True
            m_strevu.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloCampitura
            m_strevu.Riempimento.MotivoColore = Color.Black
            m_strevu.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.MotivoMattoni
            '
            m_sttrfo = dis.Stili.StileTratto("PFDFori")
            If m_sttrfo Is Nothing Then m_sttrfo = dis.Stili.AggiungiStileTratto("PFDFori", m_ingo * coe_sptrfo, False)
            m_sttrfo.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttrfo.Tratto.Spessore = m_ingo * coe_sptrfo
            m_sttrfo.UsaRiempimento = True
            m_sttrfo.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloMotivo
            m_sttrfo.Riempimento.Colore = Color.Black

            ' The name PFDFori is used for both a line style and a hatch style; these are looked
            ' up in separate collections.
            m_strefo = dis.Stili.StileRetino("PFDFori")
            If m_strefo Is Nothing Then m_strefo = dis.Stili.AggiungiStileRetino("PFDFori", False)
            m_strefo.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_strefo.UsaRiempimento = True
            m_strefo.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloMotivo
            m_strefo.Riempimento.Colore = Color.Black
            '
            m_sttrfe = dis.Stili.StileTratto("PFDFerri")
            If m_sttrfe Is Nothing Then m_sttrfe = dis.Stili.AggiungiStileTratto("PFDFerri", m_ingo * coe_sptrfe, False)
            m_sttrfe.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttrfe.Tratto.Spessore = m_ingo * coe_sptrfe
            m_sttrfe.UsaRiempimento = True
            m_sttrfe.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloMotivo
            m_sttrfe.Riempimento.Colore = Color.Black

            ' Unlike the other hatches, the rebar hatch has no fill.
            m_strefe = dis.Stili.StileRetino("PFDFerri")
            If m_strefe Is Nothing Then m_strefe = dis.Stili.AggiungiStileRetino("PFDFerri", False)
            m_strefe.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_strefe.UsaRiempimento = False

            m_sttrdg = dis.Stili.StileTratto("PFDDiagrammi")
            If m_sttrdg Is Nothing Then m_sttrdg = dis.Stili.AggiungiStileTratto("PFDDiagrammi", m_ingo * coe_sptrdg, False)
            m_sttrdg.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttrdg.Tratto.Spessore = m_ingo * coe_sptrdg
            m_sttrdg.UsaRiempimento = False

            ' The three diagram hatches differ only in colour: green for strain, orange for
            ' stress, and slate blue for rebars.
            m_stredgde = dis.Stili.StileRetino("PFDDiagrammiDefo")
            If m_stredgde Is Nothing Then m_stredgde = dis.Stili.AggiungiStileRetino("PFDDiagrammiDefo", False)
            m_stredgde.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_stredgde.UsaRiempimento = True
            m_stredgde.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloCampitura
            m_stredgde.Riempimento.MotivoColore = Color.LightGreen
            m_stredgde.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.MotivoPrimoStandard

            m_stredgte = dis.Stili.StileRetino("PFDDiagrammiTens")
            If m_stredgte Is Nothing Then m_stredgte = dis.Stili.AggiungiStileRetino("PFDDiagrammiTens", False)
            m_stredgte.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_stredgte.UsaRiempimento = True
            m_stredgte.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloCampitura
            m_stredgte.Riempimento.MotivoColore = Color.Orange
            m_stredgte.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.MotivoPrimoStandard

            m_stredgfe = dis.Stili.StileRetino("PFDDiagrammiFerr")
            If m_stredgfe Is Nothing Then m_stredgfe = dis.Stili.AggiungiStileRetino("PFDDiagrammiFerr", False)
            m_stredgfe.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_stredgfe.UsaRiempimento = True
            m_stredgfe.Riempimento.Tipo = CadDatiTinta.TipoRetino.SoloCampitura
            m_stredgfe.Riempimento.MotivoColore = Color.SlateBlue
            m_stredgfe.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.MotivoPrimoStandard

            m_sttedg = dis.Stili.StileTesto("PFDDiagrammi")
            If m_sttedg Is Nothing Then m_sttedg = dis.Stili.AggiungiStileTesto("PFDDiagrammi", m_ingo * coe_altedg, "Arial", False)
            m_sttedg.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttedg.Testo.Altezza = m_ingo * coe_altedg
            m_sttedg.UsaBordo = False
            m_sttedg.UsaRiempimentoTesto = False

            m_sttriv = dis.Stili.StileTratto("PFDIndicazioniVarie")
            If m_sttriv Is Nothing Then m_sttriv = dis.Stili.AggiungiStileTratto("PFDIndicazioniVarie", m_ingo * coe_sptriv, False)
            m_sttriv.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttriv.Tratto.Spessore = m_ingo * coe_sptriv
            m_sttriv.UsaRiempimento = False

            m_sttrpc = dis.Stili.StileTratto("PFDPuntiCardine")
            If m_sttrpc Is Nothing Then m_sttrpc = dis.Stili.AggiungiStileTratto("PFDPuntiCardine", m_ingo * coe_sptrpc, False)
            m_sttrpc.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttrpc.Tratto.Spessore = m_ingo * coe_sptrpc
            m_sttrpc.UsaRiempimento = False

            m_sttrac = dis.Stili.StileTratto("PFDAssiCollegamento")
            If m_sttrac Is Nothing Then m_sttrac = dis.Stili.AggiungiStileTratto("PFDAssiCollegamento", m_ingo * coe_sptrac, False)
            m_sttrac.DimensioniStile = Cad.DimensioniStile.UnitaModello
            m_sttrac.Tratto.Spessore = m_ingo * coe_sptrac
            ' The dash pattern is one dash of m_ingo*coe_lutrac followed by three entries each a
            ' quarter of it. For example, m_ingo = 100 gives {2, 0.5, 0.5, 0.5}.
            m_sttrac.Tratto.Tratteggio = {m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac}
            m_sttrac.UsaRiempimento = False

        End Sub

        ''' <summary>
        ''' Labels the stress nearest to the pick with two decimals in the current culture. A
        ''' negative value is shifted half a text height against m_vean and left-aligned; zero or
        ''' positive is shifted along m_vean and right-aligned. The two kinds of value therefore sit
        ''' on opposite sides of the point.
        ''' </summary>
        Private Sub InfoPuntoTens(ccad As CtrMiniCad, si As String, sp As String, pr As G2dPunto, alt As Single)
            If m_sten <= 0 Then Return
            Dim ptens As G2dPunto = Nothing
            Dim tens As Double = 0
            If Not CercaTensione(pr, ptens, tens) Then Return
            Dim tes As String = String.Format("{0:N2}", tens)
            If tens < 0 Then
                Dim ve As New G2dVettore(m_vean, -0.5 * alt)
                ccad.CadAggiungiTesto(pr.Traslato(ve), tes, m_angan, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
            Else
                Dim ve As New G2dVettore(m_vean, 0.5 * alt)
                ccad.CadAggiungiTesto(pr.Traslato(ve), tes, m_angan, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
            End If
        End Sub

        ''' <summary>
        ''' The rebar index comes from the pfd_pfer tag. Text that is not an integer, a negative
        ''' index, or an index past the end of m_tfer produces no label. The picked point is
        ''' replaced by the rebar's stored point, so the label does not depend on where the user
        ''' clicked.
        ''' </summary>
        Private Sub InfoPuntoFerr(ccad As CtrMiniCad, si As String, sp As String, pr As G2dPunto, alt As Single)
            If m_sfer <= 0 Then Return
            Dim pfer As Integer
            Dim tes As String
            Dim spfer As String = String.Empty
            If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(si, "pfd_pfer", spfer, "=") Then Return
            pfer = -1
            Try
                pfer = Integer.Parse(spfer)
            Catch ex As Exception
                Return
            End Try
            If pfer >= 0 Then
                If pfer > m_tfer.Length - 1 Then Return
                pr = m_punf(2 * pfer + 1)
                tes = String.Format("{0:N2}", m_tfer(pfer))
                If m_tfer(pfer) < 0 Then
                    Dim ve As New G2dVettore(m_vean, -0.5 * alt)
                    ccad.CadAggiungiTesto(pr.Traslato(ve), tes, m_angan, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
                Else
                    Dim ve As New G2dVettore(m_vean, 0.5 * alt)
                    ccad.CadAggiungiTesto(pr.Traslato(ve), tes, m_angan, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Finds the vertex of m_polt nearest to pr. The first and last vertices report zero
        ''' stress, and interior vertex k reports m_tens(k-1). For example, with 5 vertices,
        ''' vertices 1 to 3 read m_tens(0) to m_tens(2), and vertices 0 and 4 give 0. It returns
        ''' False only when there is no polygon or no vertex is found.
        ''' </summary>
        Private Function CercaTensione(pr As G2dPunto, ByRef ptens As G2dPunto, ByRef tens As Double) As Boolean
            ptens = G2dPunto.Zero
            tens = 0
            If m_polt Is Nothing Then Return False
            Dim dist As Double
            Dim pver As Integer = -1
            dist = 0
            m_polt.VerticeVicino(pr, pver, dist)
            If pver < 0 Then Return False
            ptens = m_polt.Vertice(pver)
            If pver < 1 OrElse pver > m_polt.NumVertici - 2 Then
                tens = 0
            Else
                tens = m_tens(pver - 1)
            End If
            Return True
        End Function

    End Class

#End Region

End Module
