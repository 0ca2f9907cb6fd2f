' Holds one model's input data, options and results, and turns them into layout parameters for
' drawing the stratigraphic column and the SPT and CPT test charts. The constructor builds the
' data and options first, then hands both to the results object, so all three refer to the same
' inputs. CreaDatiPerDisegno runs in a fixed order: it resets the display flags, turns on
' interpretation columns for methods active in any layer, applies caller overrides, then derives
' the column widths, the total width and two reference lengths from the vertical extent of the
' stratigraphy. The layout is kept in the m_ddi_ fields.
Imports MideVan.Model

<Serializable()>
Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

#Region " Variabili Locali di Modello "

    ' Variabili per disegno
    Private m_str_dv0 As Integer = 0
    Private m_str_dv1 As Integer = 0
    Private m_str_dgc As Integer = 0
    Private m_sre_dgs As Integer = 0
    Private m_str_tic As Integer = 0
    Private m_sre_tis As Integer = 0

    ' Variabili per disegno sezione longitudinale
    Private m_sre_te0 As Integer = 0
    Private m_sre_te00 As Integer = 0
    Private m_sre_te01 As Integer = 0
    Private m_sre_te1 As Integer = 0
    Private m_sre_te10 As Integer = 0
    Private m_sre_te11 As Integer = 0
    Private m_sre_te2 As Integer = 0
    Private m_sre_te3 As Integer = 0
    Private m_sre_fal As Integer

    ' Variabili per disegno stratigrafia
    Private m_ste_tit As Integer = 0
    Private m_ste_tno As Integer = 0
    Private m_ste_tpi As Integer = 0
    Private m_ste_tmp As Integer = 0

    ' Variabili settabili in preparazione disegno
    Private m_ddi_lrif0 As Single = 1.0F
    ''' <summary>
    ''' Reference lengths start at 1 and 100 and are recalculated by CreaDatiPerDisegno; they are
    ''' single precision, unlike the double-precision widths that follow.
    ''' </summary>
    Private m_ddi_lrif1 As Single = 100.0F
    Private m_ddi_alti As Double = 100.0#
    Private m_ddi_ltot As Double = 0.0#
    Private m_ddi_l00 As Double = 0.0#
    Private m_ddi_l01 As Double = 0.0#
    Private m_ddi_l02 As Double = 0.0#
    Private m_ddi_l03 As Double = 0.0#
    Private m_ddi_l04 As Double = 0.0#
    Private m_ddi_l05 As Double = 0.0#
    Private m_ddi_l06 As Double = 0.0#
    Private m_ddi_l07 As Double = 0.0#
    Private m_ddi_l08 As Double = 0.0#
    Private m_ddi_l09 As Double = 0.0#
    Private m_ddi_l10 As Double = 0.0#
    Private m_ddi_l11 As Double = 0.0#
    Private m_ddi_l12 As Double = 0.0#
    Private m_ddi_l13 As Double = 0.0#
    Private m_ddi_l14_00 As Double = 0.0#
    Private m_ddi_l14_01 As Double = 0.0#
    Private m_ddi_l14_10 As Double = 0.0#
    Private m_ddi_l14_11 As Double = 0.0#
    Private m_ddi_l14_20 As Double = 0.0#
    Private m_ddi_l14_21 As Double = 0.0#
    Private m_ddi_l14_30 As Double = 0.0#
    Private m_ddi_l14_31 As Double = 0.0#
    Private m_ddi_l15_00 As Double = 0.0#
    Private m_ddi_l15_01 As Double = 0.0#
    Private m_ddi_l15_10 As Double = 0.0#
    Private m_ddi_l15_11 As Double = 0.0#
    Private m_ddi_l15_20 As Double = 0.0#
    Private m_ddi_l15_21 As Double = 0.0#
    Private m_ddi_l15_30 As Double = 0.0#
    Private m_ddi_l15_31 As Double = 0.0#
    Private m_ddi_l16 As Double = 0.0#
    Private m_ddi_scve As Double = 1.0#
    Private m_ddi_zmax As Double = 0.0#
    Private m_ddi_zmin As Double = 0.0#

    ''' <summary>
    ''' A value of -1 means no single test is selected, so every SPT or CPT test gets its own set of
    ''' chart columns.
    ''' </summary>
    Private m_ddi_ispt As Integer = -1
    Private m_ddi_icpt As Integer = -1
    Private m_ddi_quz As Boolean = True
    Private m_ddi_str As Boolean = True
    Private m_ddi_stp As Boolean = True
    Private m_ddi_stq As Boolean = True
    Private m_ddi_stl As Boolean = True
    Private m_ddi_std As Boolean = True
    Private m_ddi_fal As Boolean = True
    Private m_ddi_tev As Boolean = True
    Private m_ddi_pst_n As Boolean = True
    Private m_ddi_pst_n160 As Boolean = True
    Private m_ddi_pst_cdrz As Boolean = True
    Private m_ddi_pst_cdrs As Boolean = True
    Private m_ddi_pst_cfiz As Boolean = True
    Private m_ddi_pst_cfis As Boolean = True
    Private m_ddi_pst_csuz As Boolean = True
    Private m_ddi_pst_csus As Boolean = True
    Private m_ddi_pst_cvsz As Boolean = True
    Private m_ddi_pst_cvss As Boolean = True
    Private m_ddi_cpt_qc As Boolean = True
    Private m_ddi_cpt_qt As Boolean = True
    Private m_ddi_cpt_fs As Boolean = True
    Private m_ddi_cpt_ft As Boolean = True
    Private m_ddi_cpt_u As Boolean = True
    Private m_ddi_cpt_cdrz As Boolean = True
    Private m_ddi_cpt_cdrs As Boolean = True
    Private m_ddi_cpt_cfiz As Boolean = True
    Private m_ddi_cpt_cfis As Boolean = True
    Private m_ddi_cpt_csuz As Boolean = True
    Private m_ddi_cpt_csus As Boolean = True
    Private m_ddi_cpt_cvsz As Boolean = True
    Private m_ddi_cpt_cvss As Boolean = True

#End Region

#Region " Dichiarazioni Modello "

    ''' <summary>
    ''' The three model components are created once in the constructor and are never reassigned
    ''' afterwards.
    ''' </summary>
    Private m_d As ModCarTerDati
    Private m_o As ModCarTerOpzioni
    Private m_r As ModCarTerRisultati

#End Region

#Region " Costruttore "

    ''' <summary>
    ''' Crea nuovo modello
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Dichiara i tre componenti
        m_d = New ModCarTerDati()
        m_o = New ModCarTerOpzioni()
        ' Results is built last because it takes the data and options objects as arguments.
        m_r = New ModCarTerRisultati(m_d, m_o)
    End Sub

#End Region

#Region " Proprieta "

    ''' <summary>
    ''' Read-only, so callers can reach the data component but cannot replace it with another
    ''' object.
    ''' </summary>
    Public ReadOnly Property Dati() As ModCarTerDati
        Get
            Return m_d
        End Get
    End Property

    Public ReadOnly Property Opzioni() As ModCarTerOpzioni
        Get
            Return m_o
        End Get
    End Property

    Public ReadOnly Property Risultati() As ModCarTerRisultati
        Get
            Return m_r
        End Get
    End Property

#End Region

#Region " Disegno "

    ''' <summary>
    ''' Fills every m_ddi_ field from the model data, the options and an optional drawing
    ''' indication, and must run before any drawing code reads those fields; it returns nothing and
    ''' works only through shared state.
    ''' </summary>
    Private Sub CreaDatiPerDisegno(ByVal ind As IndicazioniDisegno)
        'Default
        m_ddi_ispt = -1
        m_ddi_icpt = -1
        m_ddi_quz = True
        m_ddi_str = True
        m_ddi_stp = True
        m_ddi_stq = True
        m_ddi_stl = True
        m_ddi_std = True
        m_ddi_fal = True
        m_ddi_tev = True
        m_ddi_pst_n = True
        m_ddi_pst_n160 = True
        ' The SPT interpretation columns start hidden and are switched on below only when some
        ' layer uses the matching method.
        m_ddi_pst_cdrz = False
        m_ddi_pst_cdrs = False
        m_ddi_pst_cfiz = False
        m_ddi_pst_cfis = False
        m_ddi_pst_csuz = False
        m_ddi_pst_csus = False
        m_ddi_pst_cvsz = False
        m_ddi_pst_cvss = False
        If True Then
            ' Each flag pair ends up true if at least one layer has that method active. With zero
            ' layers the loop does not run and the columns stay hidden. MetodiInterpretazione must
            ' have an entry for every layer index up to StrNumero - 1.
            For j = 0 To m_d.Stratigrafia.StrNumero - 1
                If m_d.MetodiInterpretazione(j).IntSptDrAttivo Then
                    m_ddi_pst_cdrz = True
                    m_ddi_pst_cdrs = True
                End If
                If m_d.MetodiInterpretazione(j).IntSptFiAttivo Then
                    m_ddi_pst_cfiz = True
                    m_ddi_pst_cfis = True
                End If
                If m_d.MetodiInterpretazione(j).IntSptSuAttivo Then
                    m_ddi_pst_csuz = True
                    m_ddi_pst_csus = True
                End If
                If m_d.MetodiInterpretazione(j).IntSptVsAttivo Then
                    m_ddi_pst_cvsz = True
                    m_ddi_pst_cvss = True
                End If
            Next
        End If
        ' The raw CPT columns are always on by default, while the CPT interpretation columns
        ' follow the same any-layer rule as the SPT ones.
        m_ddi_cpt_qc = True
        m_ddi_cpt_qt = True
        m_ddi_cpt_fs = True
        m_ddi_cpt_ft = True
        m_ddi_cpt_u = True
        m_ddi_cpt_cdrz = False
        m_ddi_cpt_cdrs = False
        m_ddi_cpt_cfiz = False
        m_ddi_cpt_cfis = False
        m_ddi_cpt_csuz = False
        m_ddi_cpt_csus = False
        m_ddi_cpt_cvsz = False
        m_ddi_cpt_cvss = False
        If True Then
            For j = 0 To m_d.Stratigrafia.StrNumero - 1
                If m_d.MetodiInterpretazione(j).IntCptDrAttivo Then
                    m_ddi_cpt_cdrz = True
                    m_ddi_cpt_cdrs = True
                End If
                If m_d.MetodiInterpretazione(j).IntCptFiAttivo Then
                    m_ddi_cpt_cfiz = True
                    m_ddi_cpt_cfis = True
                End If
                If m_d.MetodiInterpretazione(j).IntCptSuAttivo Then
                    m_ddi_cpt_csuz = True
                    m_ddi_cpt_csus = True
                End If
                If m_d.MetodiInterpretazione(j).IntCptVsAttivo Then
                    m_ddi_cpt_cvsz = True
                    m_ddi_cpt_cvss = True
                End If
            Next
        End If

        ' A Nothing or differently typed indication fails this test, so the defaults above stay in
        ' place. The two indices are copied unconditionally, but each flag overrides its default
        ' only when the nullable value is set.
        If TypeOf ind Is ModCarTerIndicazioniDisegno Then
            With CType(ind, ModCarTerIndicazioniDisegno)
                m_ddi_ispt = .IndiceSpt
                m_ddi_icpt = .IndiceCpt
                If .Quote.HasValue Then m_ddi_quz = .Quote.Value
                If .Stratigrafia.HasValue Then m_ddi_str = .Stratigrafia.Value
                If .PotenzaStrati.HasValue Then m_ddi_stp = .PotenzaStrati.Value
                If .QuoteStrati.HasValue Then m_ddi_stq = .QuoteStrati.Value
                If .LitotipoStrati.HasValue Then m_ddi_stl = .LitotipoStrati.Value
                If .DescrizioneStrati.HasValue Then m_ddi_std = .DescrizioneStrati.Value
                If .Falda.HasValue Then m_ddi_fal = .Falda.Value
                If .TensioniVerticali.HasValue Then m_ddi_tev = .TensioniVerticali.Value
                If .SptN.HasValue Then m_ddi_pst_n = .SptN.Value
                If .SptN160.HasValue Then m_ddi_pst_n160 = .SptN160.Value
                If .SptIntDrQuote.HasValue Then m_ddi_pst_cdrz = .SptIntDrQuote.Value
                If .SptIntDrStrato.HasValue Then m_ddi_pst_cdrs = .SptIntDrStrato.Value
                If .SptIntFiQuote.HasValue Then m_ddi_pst_cfiz = .SptIntFiQuote.Value
                If .SptIntFiStrato.HasValue Then m_ddi_pst_cfis = .SptIntFiStrato.Value
                If .SptIntSuQuote.HasValue Then m_ddi_pst_csuz = .SptIntSuQuote.Value
                If .SptIntSuStrato.HasValue Then m_ddi_pst_csus = .SptIntSuStrato.Value
                If .SptIntVsQuote.HasValue Then m_ddi_pst_cvsz = .SptIntVsQuote.Value
                If .SptIntVsStrato.HasValue Then m_ddi_pst_cvss = .SptIntVsStrato.Value

                If .CptQc.HasValue Then m_ddi_cpt_qc = .CptQc.Value
                If .CptQt.HasValue Then m_ddi_cpt_qt = .CptQt.Value
                If .CptFs.HasValue Then m_ddi_cpt_fs = .CptFs.Value
                If .CptFt.HasValue Then m_ddi_cpt_ft = .CptFt.Value
                If .CptU.HasValue Then m_ddi_cpt_u = .CptU.Value
                If .CptIntDrQuote.HasValue Then m_ddi_cpt_cdrz = .CptIntDrQuote.Value
                If .CptIntDrStrato.HasValue Then m_ddi_cpt_cdrs = .CptIntDrStrato.Value
                If .CptIntFiQuote.HasValue Then m_ddi_cpt_cfiz = .CptIntFiQuote.Value
                If .CptIntFiStrato.HasValue Then m_ddi_cpt_cfis = .CptIntFiStrato.Value
                If .CptIntSuQuote.HasValue Then m_ddi_cpt_csuz = .CptIntSuQuote.Value
                If .CptIntSuStrato.HasValue Then m_ddi_cpt_csus = .CptIntSuStrato.Value
                If .CptIntVsQuote.HasValue Then m_ddi_cpt_cvsz = .CptIntVsQuote.Value
                If .CptIntVsStrato.HasValue Then m_ddi_cpt_cvss = .CptIntVsStrato.Value

            End With
        End If

        ' When the index is a valid test index, only one SPT column set is laid out; otherwise all
        ' of them are. For example, with 3 tests, ispt = 1 gives 1, while ispt = -1 or ispt = 5
        ' gives 3. The same rule applies to CPT below.
        Dim nspt As Integer = If(m_ddi_ispt >= 0 AndAlso m_ddi_ispt < m_d.SptNumero, 1, m_d.SptNumero)
        Dim ncpt As Integer = If(m_ddi_icpt >= 0 AndAlso m_ddi_icpt < m_d.CptNumero, 1, m_d.CptNumero)

        ' The vertical extent zmax - zmin is the base for every width below, so a zero extent
        ' collapses all widths to 0.
        m_ddi_zmax = m_d.Stratigrafia.StrZMax()
        m_ddi_zmin = m_d.Stratigrafia.StrZMin()
        ' The height is taken as 0.6 times the smaller of the two interpretation widths. It reads
        ' m_ddi_scve as it stands before the next line assigns it.
        m_ddi_alti = 0.6 * Math.Min((m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs)

        m_ddi_scve = 1.0

        ' Each width is the scaled extent times an option factor, or 0 when its column is hidden.
        ' For example, zmax 0, zmin -20 and factor 0.5 give 20 × 1 × 0.5 = 10.
        m_ddi_l16 = If(m_ddi_quz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaQu, 0.0)

        m_ddi_l00 = If(m_ddi_str, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaSt, 0.0)
        m_ddi_l01 = If(m_ddi_stp, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDs, 0.0)
        m_ddi_l02 = If(m_ddi_stq, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDs, 0.0)
        m_ddi_l03 = If(m_ddi_stl, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDs, 0.0)
        m_ddi_l04 = If(m_ddi_std, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDe, 0.0)
        m_ddi_l05 = If(m_ddi_fal, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDs, 0.0)
        m_ddi_l06 = If(m_ddi_tev, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaTe, 0.0)
        ' The SPT and CPT data columns share the DisLarDiaDp factor, so they all have equal
        ' widths.
        m_ddi_l07 = If(m_ddi_pst_n, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        m_ddi_l08 = If(m_ddi_pst_n160, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        m_ddi_l09 = If(m_ddi_cpt_qc, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        m_ddi_l10 = If(m_ddi_cpt_qt, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        m_ddi_l11 = If(m_ddi_cpt_fs, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        m_ddi_l12 = If(m_ddi_cpt_ft, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        m_ddi_l13 = If(m_ddi_cpt_u, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaDp, 0.0)
        ' Within each pair, the first interpretation width uses the DisLarDiaCd factor and the
        ' second uses DisLarDiaEs.
        m_ddi_l14_00 = If(m_ddi_pst_cdrz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l14_01 = If(m_ddi_pst_cdrs, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l14_10 = If(m_ddi_pst_cfiz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l14_11 = If(m_ddi_pst_cfis, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l14_20 = If(m_ddi_pst_csuz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l14_21 = If(m_ddi_pst_csus, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l14_30 = If(m_ddi_pst_cvsz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l14_31 = If(m_ddi_pst_cvss, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l15_00 = If(m_ddi_cpt_cdrz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l15_01 = If(m_ddi_cpt_cdrs, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l15_10 = If(m_ddi_cpt_cfiz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l15_11 = If(m_ddi_cpt_cfis, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l15_20 = If(m_ddi_cpt_csuz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l15_21 = If(m_ddi_cpt_csus, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)
        m_ddi_l15_30 = If(m_ddi_cpt_cvsz, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, 0.0)
        m_ddi_l15_31 = If(m_ddi_cpt_cvss, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs, 0.0)

        ' The stratigraphy and description columns are counted once, whatever the number of tests.
        m_ddi_ltot = m_ddi_l16 + m_ddi_l00 + m_ddi_l01 + m_ddi_l02 + m_ddi_l03 + m_ddi_l04 + m_ddi_l05 + m_ddi_l06
        ' The SPT columns (N, N160 and the interpretation pairs) repeat once per drawn SPT test.
        ' For example, nspt = 3 with a group sum of 12 adds 36.
        m_ddi_ltot += nspt * (m_ddi_l07 + m_ddi_l08 + m_ddi_l14_00 + m_ddi_l14_01 + m_ddi_l14_10 + m_ddi_l14_11 + m_ddi_l14_20 + m_ddi_l14_21 + m_ddi_l14_30 + m_ddi_l14_31)
        ' The CPT columns repeat ncpt times in the same way, so selecting one test through
        ' IndiceCpt shrinks the total width.
        m_ddi_ltot += ncpt * (m_ddi_l09 + m_ddi_l10 + m_ddi_l11 + m_ddi_l12 + m_ddi_l13 + m_ddi_l15_00 + m_ddi_l15_01 + m_ddi_l15_10 + m_ddi_l15_11 + m_ddi_l15_20 + m_ddi_l15_21 + m_ddi_l15_30 + m_ddi_l15_31)

        ' This reference length is 1% of the scaled extent, so 20 gives 0.2.
        m_ddi_lrif0 = 0.01F * Convert.ToSingle(m_ddi_scve * (m_ddi_zmax - m_ddi_zmin))
        ' A zero or negative extent, for example when zmax equals zmin, would give a non-positive
        ' length, so it falls back to 1.
        If (m_ddi_lrif0 <= 0) Then m_ddi_lrif0 = 1

        ' This reference length is one eighth of the smaller interpretation width. For example,
        ' widths 10 and 6 give 0.75.
        m_ddi_lrif1 = 0.125F * Convert.ToSingle(Math.Min((m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaCd, (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve * m_o.DisLarDiaEs))
        ' The same fallback to 1 applies when both interpretation factors or the extent yield
        ' zero.
        If (m_ddi_lrif1 <= 0) Then m_ddi_lrif1 = 1
    End Sub

#End Region

End Class
