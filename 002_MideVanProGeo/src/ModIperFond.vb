' Proposes or assigns, for each load case, either a bearing check (drained or undrained) or
' equilibrium checks (overturning, plus uplift where there is a water table), based on the soil
' layer and water table found at the depth of the subgrade centroid. It also prepares the section
' drawing in two steps that share the m_ddi_ fields. CreaDatiPerDisegno picks the case and load to
' draw, either as given or as the worst one, reads whether its bearing and sliding calculations
' succeeded, and derives the lowest depth and the layout offsets. CreaStiliDisegno then registers
' line, hatch, dimension, vector and text styles in the drawing and keeps each style's index in a
' field. CreaDatiPerDisegno must run first, because the styles are scaled by the reference length
' it computes.
Imports MideVan.Omnia.AppoggioRstr

Imports Ax = MideVan.Base.APPLib
Imports Col = MideVan.Col
Imports Txt = MideVan.Base.Testi
Imports Mat = MideVan.Base.APPMath
Imports Ut = MideVan.Base.Utility
Imports Arr = MideVan.Base.APPArray
Imports Obj = MideVan.Base.APPObjBase
Imports App = MideVan.Base.Application
Imports Dat = MideVan.Base.Data
Imports Wnd = MideVan.Base.APPWnd
Imports Dlg = MideVan.Base.APPDialog
Imports Msg = MideVan.Base.APPMsg
Imports Md = MideVan.Model
Imports Geo = MideVan.Geo
Imports G2d = MideVan.G2d
Imports G3d = MideVan.Base.G3dLib
Imports Cad = MideVan.Cad
Imports Norme = MideVan.Norme.Norme
Imports Geot = MideVan
Imports Prg = MideVan.Base.AppPgr
Imports Prn = MideVan.Base.AppPrn
Imports Str = MideVan.Base.Structure
Imports TxtGeo = MideVan.Geotecnica.Testi

<Serializable>
Partial Public NotInheritable Class ModIperFond
  Inherits ModModello
  '
  Private m_stt_str As Integer
  ''' <summary>
  ''' This run of integer fields, together with m_stt_str above it, holds the Indice of each style
  ''' that CreaStiliDisegno adds to the drawing, so drawing code can refer to a style by index. All
  ''' of them start at 0 until CreaStiliDisegno has run.
  ''' </summary>
  Private m_stt_foc As Integer
  Private m_stt_fot As Integer
  Private m_stt_aca As Integer
  Private m_stt_quo As Integer
  Private m_sre_fon As Integer
  Private m_sre_sot As Integer
  Private m_sre_aca As Integer
  Private m_sre_cro As Integer
  Private m_sre_te0 As Integer
  Private m_sre_te00 As Integer
  Private m_sre_te01 As Integer
  Private m_sre_te1 As Integer
  Private m_sre_te10 As Integer
  Private m_sre_te11 As Integer
  Private m_sre_te2 As Integer
  Private m_sre_te3 As Integer
  Private m_sre_fal As Integer
  Private m_sre_qse As Integer
  Private m_squ_qpr As Integer
  Private m_squ_qse As Integer
  Private m_sve_sol As Integer
  Private m_stt_sol As Integer
  Private m_ste_qse As Integer
  Private m_ste_sol As Integer
  Private m_ste_rti As Integer
  Private m_ste_rte As Integer
  Private m_ste_ves As Integer
  Private m_ste_ven As Integer
  '
  Private m_ddi_icas As Integer
  ''' <summary>
  ''' Chosen load index, paired with the case index above. Both start at -1, and CreaDatiPerDisegno
  ''' stops early while either is negative. The drainage flag below selects the undrained result set
  ''' when True.
  ''' </summary>
  Private m_ddi_isol As Integer
  Private m_ddi_nondr As Boolean
  ''' <summary>
  ''' These flags record whether the bearing and sliding calculations for the drawn load succeeded.
  ''' CreaDatiPerDisegno resets them only after a valid case and load are chosen, so an early exit
  ''' keeps the values from the previous call.
  ''' </summary>
  Private m_ddi_cecv As Boolean
  Private m_ddi_cech As Boolean
  ''' <summary>
  ''' Reference length that scales every style size. CreaDatiPerDisegno computes it as a quarter of
  ''' the footprint X plus Y, with a floor of 1.
  ''' </summary>
  Private m_ddi_lrif As Single
  '
  Private Const m_ddi_bord As Double = 80.0#
  Private Const m_ddi_cobo As Double = 0.35
  Private Const m_ddi_qubo As Double = 0.5
  Private Const m_ddi_spbo As Double = 0.2
  Private Const m_ddi_psin As Double = 0.05
  Private Const m_ddi_vsin As Double = 0.2
  ''' <summary>
  ''' Layout values that CreaDatiPerDisegno derives from the foundation geometry and m_ddi_zmin.
  ''' They are zeroed first, so a shape other than rectangular or circular leaves them all at 0.
  ''' </summary>
  Private m_ddi_pv_dy As Double
  Private m_ddi_pl_y0 As Double
  Private m_ddi_pl_x1 As Double
  Private m_ddi_pl_dy As Double
  Private m_ddi_zmin As Double
  '
  Private m_d As ModIperFondDati
  Private m_o As ModIperFondOpzioni
  Private m_r As ModIperFondRisultati
  '
  Public Sub New()
    MyBase.New()
    Call AsmControl.AsmStatusCheck(Me.GetType(), Me, True)
    m_d = New ModIperFondDati()
    m_o = New ModIperFondOpzioni()
    ' The results object receives the data and options instances created just above, so it has to
    ' be built after them.
    m_r = New ModIperFondRisultati(m_d, m_o)
    m_stt_str = 0
    m_stt_foc = 0
    m_stt_fot = 0
    m_stt_aca = 0
    m_stt_quo = 0
    m_sre_fon = 0
    m_sre_sot = 0
    m_sre_aca = 0
    m_sre_cro = 0
    m_sre_te0 = 0
    m_sre_te00 = 0
    m_sre_te01 = 0
    m_sre_te1 = 0
    m_sre_te10 = 0
    m_sre_te11 = 0
    m_sre_te2 = 0
    m_sre_te3 = 0
    m_sre_fal = 0
    m_sre_qse = 0
    m_squ_qpr = 0
    m_squ_qse = 0
    m_sve_sol = 0
    m_stt_sol = 0
    m_ste_qse = 0
    m_ste_sol = 0
    m_ste_rti = 0
    m_ste_rte = 0
    m_ste_ves = 0
    m_ste_ven = 0
    ' -1 marks that no case or load has been chosen yet. Drawing preparation does nothing until
    ' CreaDatiPerDisegno sets real indices.
    m_ddi_icas = -1
    m_ddi_isol = -1
    m_ddi_nondr = False
    ' Starts at 1, the same floor CreaDatiPerDisegno enforces, so styles created before any layout
    ' pass use unit scale.
    m_ddi_lrif = 1
    m_ddi_pv_dy = 0
    m_ddi_pl_y0 = 0
    m_ddi_pl_x1 = 0
    m_ddi_pl_dy = 0
    m_ddi_zmin = 0
  End Sub
  '
  Public ReadOnly Property Dati As ModIperFondDati
    Get
      Return m_d
    End Get
  End Property
  Public ReadOnly Property Opzioni As ModIperFondOpzioni
    Get
      Return m_o
    End Get
  End Property
  Public ReadOnly Property Risultati As ModIperFondRisultati
    Get
      Return m_r
    End Get
  End Property
  '
  Public Sub AssegnaVerificheGeo(icas As Integer, tc As Geo.Comportamento)
    ' Assigning a bearing behaviour clears the equilibrium checks for the case, so through this
    ' method the two kinds of check replace each other.
    m_d.CasTipoVerificaGeo(icas) = tc
    m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Nessuna
  End Sub
  ''' <summary>
  ''' Chooses the checks for case icas from the ground at the subgrade centroid. It returns False
  ''' only when no layer is found at that depth, in which case both settings are cleared.
  ''' </summary>
  Public Function ProponiVerificheGeo(icas As Integer) As Boolean
    Dim istr As Integer, ifal As Integer
    Dim P0 As G3dPunto
    '
    P0 = m_d.Fondazione.BaricentroSottofondo()
    istr = m_d.Stratigrafia.StrIndice(P0.z)
    ifal = m_d.Stratigrafia.FalIndice(P0.z)
    '
    If (istr < 0) Then
      '
      m_d.CasTipoVerificaGeo(icas) = Geo.Comportamento.Nessuno
      m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Nessuna
      ProponiVerificheGeo = False
      '
    ElseIf (Not m_d.CasSismaAttivo(icas) AndAlso _
            m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno.Categoria = Geot.GeoClasseTerreno.SUCategoria.TerraAGranaFine) Then
      '
      m_d.CasTipoVerificaGeo(icas) = Geo.Comportamento.NonDrenato
      ' Overturning is always proposed here. Uplift is OR-ed into the flags only when a water
      ' table index was found at the centroid depth.
      If (ifal < 0) Then
        m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Ribaltamento
      Else
        m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Ribaltamento Or ModTipoVerificaEqu.Sollevamento
      End If
      ProponiVerificheGeo = True
      '
    Else
      '
      m_d.CasTipoVerificaGeo(icas) = Geo.Comportamento.Drenato
      If (ifal < 0) Then
        m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Ribaltamento
      Else
        m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Ribaltamento Or ModTipoVerificaEqu.Sollevamento
      End If
      ProponiVerificheGeo = True
      '
    End If
  End Function
  Public Sub AssegnaVerificheEqu(icas As Integer, tc As ModIperFond.ModTipoVerificaEqu)
    ' The mirror of AssegnaVerificheGeo: setting equilibrium checks clears the bearing behaviour
    ' for the case.
    m_d.CasTipoVerificaGeo(icas) = Geo.Comportamento.Nessuno
    m_d.CasTipoVerificaEqu(icas) = tc
  End Sub
  ''' <summary>
  ''' Same ground lookup as ProponiVerificheGeo, but only equilibrium checks are proposed. It
  ''' returns False and clears them when no layer lies at the subgrade centroid depth.
  ''' </summary>
  Public Function ProponiVerificheEqu(icas As Integer) As Boolean
    Dim istr As Integer, ifal As Integer
    Dim P0 As G3dPunto
    '
    P0 = m_d.Fondazione.BaricentroSottofondo()
    istr = m_d.Stratigrafia.StrIndice(P0.z)
    ifal = m_d.Stratigrafia.FalIndice(P0.z)
    ' The bearing behaviour is cleared before the layer test, so it ends as Nessuno on both
    ' branches.
    m_d.CasTipoVerificaGeo(icas) = Geo.Comportamento.Nessuno
    '
    If (istr < 0) Then
      '
      m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Nessuna
      ProponiVerificheEqu = False
      '
    Else
      '
      If (ifal < 0) Then
        m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Ribaltamento
      Else
        m_d.CasTipoVerificaEqu(icas) = ModTipoVerificaEqu.Ribaltamento Or ModTipoVerificaEqu.Sollevamento
      End If
      ProponiVerificheEqu = True
      '
    End If
  End Function
  '
  Private Sub CreaDatiPerDisegno(ind As Md.IndicazioniDisegno)
    Dim pcp As G3dPunto
    Dim p() As G3dPunto
    Dim zmin As Double, zcmin As Double
    '
    ' Calcola le dimensioni di riferimento per i valori di default
    ' funzione delle dimensioni della fondazione
    '
    m_ddi_lrif = 0.25 * (m_d.Fondazione.IngombroPianoPosaX() + m_d.Fondazione.IngombroPianoPosaY())
    m_ddi_lrif = Math.Max(1, m_ddi_lrif)

    ' Only foundation-specific drawing indications can fix the case, load and drainage explicitly.
    ' Any other indication, or one asking for the worst situation, passes the three fields to the
    ' results' CondizionePeggiore, and the code below treats them as the chosen selection.
    If (TypeOf ind Is ModIperFondIndicazioniDisegno) Then
      Dim ind1 As ModIperFondIndicazioniDisegno

      ind1 = ind
      If (ind1.CercaSituazionePeggiore) Then
        Call m_r.CondizionePeggiore(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
      Else
        m_ddi_icas = ind1.IndiceCaso
        m_ddi_isol = ind1.IndiceSollecitazione
        m_ddi_nondr = ind1.CondizioniNonDrenate
      End If
    Else
      Call m_r.CondizionePeggiore(m_ddi_icas, m_ddi_isol, m_ddi_nondr)
    End If
    ' Results not computed from these data and options draw no case (DisegnaTesti says why).
    If (Not m_r.Validi) Then m_ddi_icas = -1
    '
    If (m_ddi_icas < 0) Then
      Exit Sub
    ElseIf (m_ddi_isol < 0) Then
      Exit Sub
    End If
    '
    ' Controllo calcoli corretti
    '
    m_ddi_cecv = False
    m_ddi_cech = False
    ' Both correctness flags stay False when the case has no bearing check
    ' (Geo.Comportamento.Nessuno). Otherwise they read bearing (DatiCapPort) and sliding
    ' (DatiResScor) for the chosen load, from the drained or undrained result set that matches
    ' m_ddi_nondr, and stay False when that set is missing.
    If (Not m_d.CasTipoVerificaGeo(m_ddi_icas) = Geo.Comportamento.Nessuno) Then
      '
      Select Case m_d.Fondazione.Forma
        Case G2d.Forma.Rettangolare
          If (Not m_ddi_nondr AndAlso m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett IsNot Nothing) Then
            m_ddi_cecv = m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett.DatiCapPort(m_ddi_isol).CalcoloEseguitoCorrettamente
            m_ddi_cech = m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett.DatiResScor(m_ddi_isol).CalcoloEseguitoCorrettamente
          ElseIf (m_ddi_nondr AndAlso m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett IsNot Nothing) Then
            m_ddi_cecv = m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett.DatiCapPort(m_ddi_isol).CalcoloEseguitoCorrettamente
            m_ddi_cech = m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett.DatiResScor(m_ddi_isol).CalcoloEseguitoCorrettamente
          End If
        Case G2d.Forma.Circolare
          If (Not m_ddi_nondr AndAlso m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc IsNot Nothing) Then
            m_ddi_cecv = m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc.DatiCapPort(m_ddi_isol).CalcoloEseguitoCorrettamente
            m_ddi_cech = m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc.DatiResScor(m_ddi_isol).CalcoloEseguitoCorrettamente
          ElseIf (m_ddi_nondr AndAlso m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc IsNot Nothing) Then
            m_ddi_cecv = m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc.DatiCapPort(m_ddi_isol).CalcoloEseguitoCorrettamente
            m_ddi_cech = m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc.DatiResScor(m_ddi_isol).CalcoloEseguitoCorrettamente
          End If
      End Select
      '
    End If
    '
    ' Quote per disegno
    '
    zmin = 0
    zcmin = 0
    Select Case m_d.Fondazione.Forma
      Case G2d.Forma.Rettangolare
        p = m_d.Fondazione.RetPuntiSottofondo()
        ' The rectangular subgrade is read as four points. The lowest of their z values becomes
        ' zmin.
        zmin = Math.Min(Math.Min(Math.Min(p(0).z, p(1).z), p(2).z), p(3).z)
        If (Not m_d.CasTipoVerificaGeo(m_ddi_icas) = Geo.Comportamento.Nessuno) Then
          If (Not m_ddi_nondr) Then
            If (m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett Is Nothing) Then
              zcmin = zmin
            Else
              ' The first wedge point of the chosen load gives the wedge depth. If the matching
              ' result set is missing, the wedge depth falls back to the base depth.
              zcmin = m_r.Portate(m_ddi_icas).DatiFondSupVerDrenRett.DatiCapPort(m_ddi_isol).PuntiCuneo(0).z
            End If
          Else
            If (m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett Is Nothing) Then
              zcmin = zmin
            Else
              zcmin = m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenRett.DatiCapPort(m_ddi_isol).PuntiCuneo(0).z
            End If
          End If
        Else
          ' Without a bearing check there is no wedge, so half the shorter side is taken below the
          ' base. Example: zmin = -1 with sides 2 and 3 gives zcmin = -2.
          zcmin = zmin - 0.5 * Math.Min(m_d.Fondazione.RetLatoX, m_d.Fondazione.RetLatoY)
        End If
      Case G2d.Forma.Circolare
        pcp = m_d.Fondazione.CentroPianoPosa()
        ' For a circular foundation, the depth of the bearing-plane centre is taken as the base
        ' depth.
        zmin = pcp.z
        If (Not m_d.CasTipoVerificaGeo(m_ddi_icas) = Geo.Comportamento.Nessuno) Then
          If (Not m_ddi_nondr) Then
            If (m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc Is Nothing) Then
              zcmin = zmin
            Else
              zcmin = m_r.Portate(m_ddi_icas).DatiFondSupVerDrenCirc.DatiCapPort(m_ddi_isol).PuntiCuneo(0).z
            End If
          Else
            If (m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc Is Nothing) Then
              zcmin = zmin
            Else
              zcmin = m_r.Portate(m_ddi_icas).DatiFondSupVerNonDrenCirc.DatiCapPort(m_ddi_isol).PuntiCuneo(0).z
            End If
          End If
        Else
          ' Same no-wedge estimate as the rectangular case, using half the diameter.
          zcmin = zmin - 0.5 * m_d.Fondazione.CerDiametro
        End If
    End Select
    ' Taking the lower of the two keeps the drawing extent below both the base and the wedge.
    m_ddi_zmin = Math.Min(zmin, zcmin)
    '
    m_ddi_pv_dy = 0
    m_ddi_pl_y0 = 0
    m_ddi_pl_x1 = 0
    m_ddi_pl_dy = 0
    Select Case m_d.Fondazione.Forma
      Case G2d.Forma.Rettangolare
        p = m_d.Fondazione.RetPuntiSottofondo()
        ' Rectangular offsets are taken from subgrade point 2. Example: p(2).y = 1 and m_ddi_zmin
        ' = -2 give 80 + 1 + 2 = 83. The horizontal offset is 80 plus p(2).x.
        m_ddi_pv_dy = m_ddi_bord + p(2).y - m_ddi_zmin
        m_ddi_pl_y0 = p(2).y
        m_ddi_pl_x1 = m_ddi_bord + p(2).x
        m_ddi_pl_dy = m_ddi_pv_dy
      Case G2d.Forma.Circolare
        pcp = m_d.Fondazione.CentroPianoPosa()
        ' The circular offsets start from the centre plus half the diameter, read here from the
        ' data rather than the foundation object, plus the 80 margin.
        m_ddi_pv_dy = m_ddi_bord + pcp.y + 0.5 * m_d.FonCerDiametro - m_ddi_zmin
        m_ddi_pl_y0 = pcp.y + 0.5 * m_d.FonCerDiametro
        m_ddi_pl_x1 = m_ddi_bord + pcp.x + 0.5 * m_d.FonCerDiametro
        ' An active subgrade adds its height to the vertical offset and twice its overhang to the
        ' horizontal one.
        If (m_d.Fondazione.SottofondoAttivo) Then
          m_ddi_pv_dy += m_d.Fondazione.SottofondoAltezza
          m_ddi_pl_x1 += 2 * m_d.Fondazione.SottofondoFuoriuscita
        End If
        ' This is copied after the subgrade adjustment, so both vertical offsets include the
        ' subgrade height.
        m_ddi_pl_dy = m_ddi_pv_dy
        '
    End Select
  End Sub
  ''' <summary>
  ''' Adds every drawing style to dis.Stili and stores each new style's Indice in the matching m_
  ''' field. Sizes come from option values multiplied by m_ddi_lrif, so CreaDatiPerDisegno must have
  ''' set that length beforehand.
  ''' </summary>
  Private Sub CreaStiliDisegno(dis As ICadDisegno, ind As Md.IndicazioniDisegno)
    Dim stt_str As CadStileTratto                   ' Stile tratto Terreno
    Dim stt_fon As CadStileTratto                   ' Stile tratto Fondazione
    Dim stt_fot As CadStileTratto                   ' Stile tratto Fondazione tratteggio
    Dim stt_aca As CadStileTratto                   ' Stile tratto Acciaio
    Dim stt_quo As CadStileTratto                   ' Stile tratto Quota
    Dim sre_fon As CadStileRetino                   ' Stile Retino Fondazione
    Dim sre_sot As CadStileRetino                   ' Stile Retino Sottofondo
    Dim sre_aca As CadStileRetino                   ' Retino Acciaio
    Dim sre_cro As CadStileRetino
    Dim sre_te0 As CadStileRetino                   ' Retino terreno granulare
    Dim sre_te00 As CadStileRetino                   ' Retino terreno granulare Ghiaia
    Dim sre_te01 As CadStileRetino                   ' Retino terreno granulare Sabbia
    Dim sre_te1 As CadStileRetino                   ' Retino terreno coesivo
    Dim sre_te10 As CadStileRetino                   ' Retino terreno coesivo Limo
    Dim sre_te11 As CadStileRetino                   ' Retino terreno coesivo Argilla
    Dim sre_te2 As CadStileRetino                   ' Retino roccia
    Dim sre_te3 As CadStileRetino                   ' Retino terreno organico
    Dim sre_fal As CadStileRetino                   ' Retino falda
    Dim sre_qse As CadStileRetino                   ' Retino quote secondarie
    Dim squ_qpr As CadStileQuota                    ' Stile quota primaria
    Dim squ_qse As CadStileQuota                    ' Stile quota secondaria
    Dim sve_sol As CadStileVettore                  ' Stile vettore sollecitazione
    Dim stt_sol As CadStileTratto                   ' Stile tratto sollecitazione
    Dim ste_qse As CadStileTesto                    ' Stile testo quote secondarie
    Dim ste_sol As CadStileTesto                    ' Stile testo sollecitazione
    Dim ste_rti As CadStileTesto                    ' Stile testo risultati titolo
    Dim ste_rte As CadStileTesto                    ' Stile testo risultati testo
    Dim ste_ves As CadStileTesto                    ' Stile testo risultati verifica soddisfatta
    Dim ste_ven As CadStileTesto                    ' Stile testo risultati verifica non soddisfatta
    '
    ' Creazione Stili - Dimensionati allo spessore di disegno
    '
    stt_str = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisStrSpeTra, False)
    With stt_str
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = False
    End With
    m_stt_str = stt_str.Indice
    '
    stt_fon = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisFonSpeTra, False)
    With stt_fon
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = False
    End With
    m_stt_foc = stt_fon.Indice
    '
    stt_fot = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisFonSpeTra, False)
    With stt_fot
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = False
      With .Tratto
        .Tratteggio = New Single() {m_ddi_lrif * 5 * m_o.DisFonSpeTra, 3 * m_ddi_lrif * m_o.DisFonSpeTra}
      End With
    End With
    m_stt_fot = stt_fot.Indice
    '
    stt_aca = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisAcaSpeTra, False)
    With stt_aca
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = False
      With .Tratto
        .Tratteggio = New Single() {m_ddi_lrif * 5 * m_o.DisAcaSpeTra, 3 * m_ddi_lrif * m_o.DisAcaSpeTra}
      End With
    End With
    m_stt_aca = stt_aca.Indice
    '
    stt_quo = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisSpeTraQuo, False)
    With stt_quo
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = False
    End With
    m_stt_quo = stt_quo.Indice
    '
    ' Fondazione
    '
    sre_fon = dis.Stili.AggiungiStileRetino(False)
    With sre_fon
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
      .Riempimento.GradLinColore0 = Col.AssegnaAlpha(m_o.DisFonGrad0, 200)
      .Riempimento.GradLinColore1 = Col.AssegnaAlpha(m_o.DisFonGrad1, 120)
      .Riempimento.GradLinAngolo = 45
    End With
    m_sre_fon = sre_fon.Indice
    '
    ' Sottofondo
    '
    sre_sot = dis.Stili.AggiungiStileRetino(False)
    With sre_sot
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
      .Riempimento.Colore = m_o.DisSotCol
    End With
    m_sre_sot = sre_sot.Indice
    '
    ' Acciaio
    '
    sre_aca = dis.Stili.AggiungiStileRetino(False)
    With sre_aca
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
      .Riempimento.MotivoColore = Col.AssegnaAlpha(m_o.DisAcaCol, 180)
      .Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
    End With
    m_sre_aca = sre_aca.Indice
    '
    sre_cro = dis.Stili.AggiungiStileRetino(False)
    With sre_cro
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
      .Riempimento.MotivoColore = Col.AssegnaAlpha(m_o.DisCroCol, 180)
      .Riempimento.MotivoStile = CadDatiTinta.StileMotivo.CroceDiagonale
    End With
    m_sre_cro = sre_cro.Indice
    '
    ' Terreno granulare
    '
    sre_te0 = dis.Stili.AggiungiStileRetino(False)
    With sre_te0
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol0
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivo
      ' Soil tile scale is proportional to the stratigraphy's height range. Example: a range of 20
      ' gives 0.0001 × 20 = 0.002. A range of zero gives a scale of 0.
      .Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - _
                                               m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te0 = sre_te0.Indice
    '
    sre_te00 = dis.Stili.AggiungiStileRetino(False)
    With sre_te00
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol0
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoGhiaia
      ' The gravel tile uses half the factor of the plain granular tile, so its pattern repeats at
      ' half the size.
      .Riempimento.PiastrellaScala = 0.00005 * (m_d.Stratigrafia.StrZMax() - _
                                                m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te00 = sre_te00.Indice
    '
    sre_te01 = dis.Stili.AggiungiStileRetino(False)
    With sre_te01
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol0
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoSabbia
      .Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - _
                                               m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te01 = sre_te01.Indice
    '
    ' Terreno coesivo
    '
    sre_te1 = dis.Stili.AggiungiStileRetino(False)
    With sre_te1
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      ' Cohesive soils share DisTerCol1 and differ only in tile and factor: cohesive and silt use
      ' 0.0002, clay uses 0.000075.
      .Riempimento.Colore = m_o.DisTerCol1
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivo
      .Riempimento.PiastrellaScala = 0.0002 * (m_d.Stratigrafia.StrZMax() - _
                                               m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te1 = sre_te1.Indice
    '
    sre_te10 = dis.Stili.AggiungiStileRetino(False)
    With sre_te10
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol1
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoLimo
      .Riempimento.PiastrellaScala = 0.0002 * (m_d.Stratigrafia.StrZMax() - _
                                               m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te10 = sre_te10.Indice
    '
    sre_te11 = dis.Stili.AggiungiStileRetino(False)
    With sre_te11
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol1
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoArgilla
      .Riempimento.PiastrellaScala = 0.000075 * (m_d.Stratigrafia.StrZMax() - _
                                                 m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te11 = sre_te11.Indice
    '
    ' Roccia
    '
    sre_te2 = dis.Stili.AggiungiStileRetino(False)
    With sre_te2
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol2
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoRoccia
      .Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - _
                                               m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te2 = sre_te2.Indice
    '
    ' Terreno organico
    '
    sre_te3 = dis.Stili.AggiungiStileRetino(False)
    With sre_te3
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
      .Riempimento.Colore = m_o.DisTerCol3
      .Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoOrganico
      .Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - _
                                               m_d.Stratigrafia.StrZMin())
    End With
    m_sre_te3 = sre_te3.Indice
    '
    ' Retino falda
    '
    sre_fal = dis.Stili.AggiungiStileRetino(False)
    With sre_fal
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
      ' Water table fill is a vertical (90°) gradient, lighter than the foundation fill, with
      ' alpha 120 and 80.
      .Riempimento.GradLinColore0 = Col.AssegnaAlpha(m_o.DisFalGrad0, 120)
      .Riempimento.GradLinColore1 = Col.AssegnaAlpha(m_o.DisFalGrad1, 80)
      .Riempimento.GradLinAngolo = 90
    End With
    m_sre_fal = sre_fal.Indice
    '
    ' Retino quote secondarie
    '
    sre_qse = dis.Stili.AggiungiStileRetino(False)
    With sre_qse
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = True
      .Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
      ' The secondary dimension fill uses a fixed colour, not an option value.
      .Riempimento.Colore = Color.LemonChiffon
    End With
    m_sre_qse = sre_qse.Indice
    '
    ' Quote primarie e secondarie
    '
    squ_qpr = dis.Stili.AggiungiStileQuota(m_ddi_lrif * m_o.DisAltTesQuoPri, "Arial", False)
    With squ_qpr
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .AdattaTesto = True
      .DisegnaSoloTesto = False
      .DimensioniPuntaFreccia = m_ddi_lrif * 0.25 * m_o.DisAltTesQuoPri
      .LunghezzaMaxEstensione = m_ddi_lrif * 2.5 * m_o.DisAltTesQuoPri
      .NumeroDecimali = 1
      .Linea.Spessore = m_ddi_lrif * m_o.DisSpeTraQuo
      .UsaSfondoTesto = False
    End With
    m_squ_qpr = squ_qpr.Indice
    '
    squ_qse = dis.Stili.AggiungiStileQuota(m_ddi_lrif * m_o.DisAltTesQuoSec, "Arial", False)
    With squ_qse
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .AdattaTesto = True
      .DisegnaSoloTesto = True
      .DimensioniPuntaFreccia = m_ddi_lrif * 0.25 * m_o.DisAltTesQuoSec
      .LunghezzaMaxEstensione = m_ddi_lrif * 2.5 * m_o.DisAltTesQuoSec
      .NumeroDecimali = 1
      .Linea.Spessore = m_ddi_lrif * m_o.DisSpeTraQuo
      .UsaSfondoTesto = False
    End With
    m_squ_qse = squ_qse.Indice
    '
    ' Sollecitazioni vettore
    '
    sve_sol = dis.Stili.AggiungiStileVettore(m_ddi_lrif * m_o.DisAltTesSol, "Arial", False)
    With sve_sol
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimentoTesto = True
      .RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoTesto.Colore = Color.Black
      .UsaSfondoTesto = True
      .RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoSfondoTesto.Colore = Color.LemonChiffon
      .UsaBordoTesto = True
      .RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoBordoTesto.Colore = Color.Black
      .DimensioniPuntaFreccia = m_ddi_lrif * 0.5 * m_o.DisAltTesSol
      .UsaLunghezzaMinAsta = False
      .UsaLunghezzaMaxAsta = False
      .ScalaAstaDaModulo = 1.0#
      .DistanzaTestoLinea = m_ddi_lrif * 0.1 * m_o.DisAltTesSol
      .Asta.Spessore = m_ddi_lrif * m_o.DisSpeTraSol
      .AdattaTesto = True
    End With
    m_sve_sol = sve_sol.Indice
    '
    ' Sollecitazioni tratto
    '
    stt_sol = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisSpeTraSol, False)
    With stt_sol
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaRiempimento = False
    End With
    m_stt_sol = stt_sol.Indice
    '
    ' Testo quote secondarie
    '
    ste_qse = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesQuoSec, "Arial", False)
    With ste_qse
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaSfondo = True
      .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoSfondo.Colore = m_o.DisTesQuoCol
      .UsaBordo = True
      .RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoBordo.Colore = Color.Black
    End With
    m_ste_qse = ste_qse.Indice
    '
    ' Testi sollecitazione
    '
    ste_sol = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesSol, "Arial", False)
    With ste_sol
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaSfondo = True
      .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoSfondo.Colore = m_o.DisTesSolCol
      .UsaBordo = True
      .RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoBordo.Colore = Color.Black
    End With
    m_ste_sol = ste_sol.Indice
    '
    ' Testo risultati titolo
    '
    ste_rti = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    With ste_rti
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaSfondo = True
      .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
      .RiempimentoSfondo.GradLinColore0 = m_o.DisTitRisCol
      .RiempimentoSfondo.GradLinColore1 = Color.White
      .RiempimentoSfondo.GradLinAngolo = 90
      .UsaBordo = True
      .RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoBordo.Colore = Color.Black
    End With
    m_ste_rti = ste_rti.Indice
    '
    ' Testo risultati testo
    '
    ste_rte = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    With ste_rte
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaSfondo = True
      .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoSfondo.Colore = m_o.DisTesRisCol
      .UsaBordo = True
      .RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoBordo.Colore = Color.Black
    End With
    m_ste_rte = ste_rte.Indice
    '
    ' Testo verifica soddisfatta
    '
    ste_ves = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    With ste_ves
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaSfondo = False
      .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoSfondo.Colore = Col.AssegnaAlpha(Color.LightGreen, 175)
      .UsaBordo = True
      .UsaSfondo = True
    End With
    m_ste_ves = ste_ves.Indice
    '
    ' Testo verifica non soddisfatta
    '
    ste_ven = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    With ste_ven
      .DimensioniStile = Cad.DimensioniStile.DimensioniReali
      .UsaSfondo = False
      .RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
      .RiempimentoSfondo.Colore = Col.AssegnaAlpha(Color.Red, 175)
      .UsaBordo = True
      .UsaSfondo = True
    End With
    m_ste_ven = ste_ven.Indice
  End Sub
  '
End Class
