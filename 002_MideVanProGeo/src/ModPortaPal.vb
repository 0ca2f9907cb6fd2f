' Proposes calculation settings and finds the smallest passing values for PalLunghezza and
' PalDiametro, then prepares the sizes and styles used for drawing. The constructor creates one
' data object (m_d) and one options object (m_o), and hands both to the results object (m_r), so
' all three work on the same instances. The two search methods step one value of m_d, rerun
' Calcola after each step, and read the outcome from m_r.Verifiche. CreaDatiPerDisegno must run
' before CreaStiliDisegno, because every line width and text height in the styles is scaled by
' m_ddi_lrif, which it sets.
Imports MideVan.Core
Imports MideVan.Base

<Serializable()> _
Partial Public NotInheritable Class ModPortaPal
  Inherits ModModello

#Region "Members"

  ''' <summary>
  ''' Each style-index field stays 0 until CreaStiliDisegno stores the Indice returned by the
  ''' drawing's style collection.
  ''' </summary>
  Private m_stt_str As Integer = 0
  Private m_str_dv0 As Integer = 0
  Private m_str_dv1 As Integer = 0
  Private m_str_dp0 As Integer = 0
  Private m_str_dp1 As Integer = 0
  Private m_str_dp2 As Integer = 0
  Private m_str_dp3 As Integer = 0
  Private m_stt_dgc As Integer = 0
  Private m_stt_dgg As Integer = 0
  Private m_sre_te0 As Integer = 0
  Private m_sre_te00 As Integer = 0
  Private m_sre_te01 As Integer = 0
  Private m_sre_te1 As Integer = 0
  Private m_sre_te10 As Integer = 0
  Private m_sre_te11 As Integer = 0
  Private m_sre_te2 As Integer = 0
  Private m_sre_te3 As Integer = 0
  Private m_sre_fal As Integer = 0
  Private m_sre_pal As Integer = 0
  Private m_sre_zib As Integer = 0
  Private m_ste_str As Integer = 0
  Private m_ste_tit As Integer = 0
  Private m_ste_sti As Integer = 0
  Private m_ste_pqb As Integer = 0
  Private m_ste_pqs As Integer = 0
  Private m_ste_pqt As Integer = 0
  Private m_ste_ves As Integer = 0
  Private m_ste_ven As Integer = 0
  Private m_ste_qno As Integer = 0
  Private m_ste_qda As Integer = 0
  Private m_ste_ndg As Integer = 0
  ''' <summary>
  ''' Both case bounds start at -1 and the case count at 0, so no case range is selected until
  ''' CreaDatiPerDisegno sets them.
  ''' </summary>
  Private m_ddi_icas0 As Integer = -1
  Private m_ddi_icas1 As Integer = -1
  Private m_ddi_ncas As Integer = 0

  ''' <summary>
  ''' The drawing sizes below are computed from the current data in CreaDatiPerDisegno, not here.
  ''' </summary>
  Private m_ddi_larstsx As Double
  Private m_ddi_larstdx As Double
  Private m_ddi_dxdg As Double
  Private m_ddi_lardg As Double
  ''' <summary>
  ''' Scale factor for stroke widths, dash lengths and text heights; it keeps 1.0 until
  ''' CreaDatiPerDisegno recomputes it.
  ''' </summary>
  Private m_ddi_lrif As Single = 1.0F

  Private m_d As ModPortaPalDati
  Private m_o As ModPortaPalOpzioni
  Private m_r As ModPortaPalRisultati

#End Region

#Region "Constructors"

  ''' <summary>
  ''' AsmControl.AsmStatusCheck runs before any member object is created.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    AsmControl.AsmStatusCheck(Me.GetType(), Me, True)

    m_d = New ModPortaPalDati()
    m_o = New ModPortaPalOpzioni()
    ' The results object receives the same data and options instances exposed by Dati and Opzioni,
    ' so later changes to either are visible to it.
    m_r = New ModPortaPalRisultati(m_d, m_o)

  End Sub

#End Region

#Region "Properties"

  Public ReadOnly Property Dati() As ModPortaPalDati
    Get
      Return m_d
    End Get
  End Property

  Public ReadOnly Property Opzioni() As ModPortaPalOpzioni
    Get
      Return m_o
    End Get
  End Property

  Public ReadOnly Property Risultati() As ModPortaPalRisultati
    Get
      Return m_r
    End Get
  End Property

#End Region

#Region "Proponi metodi di calcolo"

  Public Function ProponiMetodiCalcolo(ByVal liv As Util.Scala5Valori, ByVal sum As Boolean) As Boolean
    Return Me.ProponiMetodiCalcolo(liv, sum, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Works on copies so that m_d is changed only when GeoPalo.ImpostaMetodi succeeds. On failure it
  ''' returns False and leaves every stored copy as it was; on success it writes back each of the
  ''' three per-index objects.
  ''' </summary>
  Public Function ProponiMetodiCalcolo(ByVal liv As Util.Scala5Valori, ByVal sum As Boolean, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    Dim opz_cal As New GeoPalo.OpzCalcolo()
    ' Fills a fresh OpzCalcolo from the current options before it is passed to ImpostaMetodi.
    m_o.DatiImpostaOpzioni(opz_cal)

    Dim pal As GeoDatiPalo = m_d.DatiPaloCopia()

    ' With StrNumero = 0, the declarations below give empty arrays (upper bound -1) and both loops
    ' run zero times.
    Dim nstr As Integer = m_d.StrNumero
    Dim qbs(nstr - 1) As GeoPaloInsMetQb
    Dim qss(nstr - 1) As GeoPaloInsMetQs
    Dim trs(nstr - 1) As GeoPaloInsMetTr

    Dim i As Integer

    For i = 0 To nstr - 1
      qbs(i) = m_d.QbCopiaDati(i)
      qss(i) = m_d.QsCopiaDati(i)
      trs(i) = m_d.TrCopiaDati(i)
    Next

    ' The three Nessuno values are passed as the method arguments, and Nothing fills the argument
    ' before the listener. ImpostaMetodi may change the array elements, which is why they are
    ' copied back below.
    If (Not GeoPalo.ImpostaMetodi(pal, qbs, qss, trs, opz_cal, sum, _
                                  GeoPaloInsMetQb.MetCalPortata.Nessuno, _
                                  GeoPaloInsMetQs.MetCalPortata.Nessuno, _
                                  GeoPaloInsMetTr.MetCalResistenza.Nessuno, _
                                  liv, Nothing, eer)) Then Return False

    For i = 0 To nstr - 1
      m_d.QbCopiaDati(i, qbs(i))
      m_d.QsCopiaDati(i, qss(i))
      m_d.TrCopiaDati(i, trs(i))
    Next

    Return True

  End Function

#End Region

#Region "Proponi Lunghezza"

  Public Function ProponiLunghezza(ByVal icas As Integer, ByVal lmin As Double, ByVal lmax As Double, ByVal dl As Double) As Boolean
    ' Passes Err.PattumieraErroriEsteso as the error listener.
    Return Me.ProponiLunghezza(icas, lmin, lmax, dl, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Searches in steps of dl for the smallest value of PalLunghezza in [lmin, lmax] at which every
  ''' check of case icas passes. Each step reruns Calcola. It returns False on invalid input or when
  ''' Calcola fails. It returns True even if the checks still fail at the largest reachable step, so
  ''' callers must read the checks themselves to know whether a passing value was found.
  ''' </summary>
  Public Function ProponiLunghezza(ByVal icas As Integer, ByVal lmin As Double, ByVal lmax As Double, ByVal dl As Double, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' Every argument error is reported as Critico and stops the method before PalLunghezza is
    ' touched.
    If (lmin < 0.0) Then
      eer.Errore("Lunghezza minima negativa.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (lmax < 0.0) Then
      eer.Errore("Lunghezza massima negativa.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (lmin > lmax) Then
      eer.Errore("Lunghezza minima superiore alla massima.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (dl <= 0.0) Then
      eer.Errore("Incremento di lunghezza negativo o nullo.", Err.LivelloErrore.Critico)
      Return False
    End If

    ' The case must have a check type other than Nessuna and at least one entry in CasSolNumero;
    ' otherwise there is nothing to evaluate.
    If (m_d.CasTipoVerifica(icas) = ModPortaPal.ModTipoVerifica.Nessuna) Then
      eer.Errore("Per il caso indicato non sono previste verifiche.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (m_d.CasSolNumero(icas) <= 0) Then
      eer.Errore("Il caso indicato è privo di sollecitazioni agenti.", Err.LivelloErrore.Critico)
      Return False
    End If

    ' A starting value outside the range is replaced by the midpoint; for example, 25 with range
    ' [10, 20] becomes 15. A value already inside the range is kept as the starting point.
    If (m_d.PalLunghezza < lmin OrElse _
        m_d.PalLunghezza > lmax) Then
      m_d.PalLunghezza = 0.5 * (lmin + lmax)
    End If

    If (Not Me.Calcola(eer)) Then Return False

    ' If the start fails, the value grows by dl until the checks pass or the next step would pass
    ' lmax. Example: start 15, dl = 2, lmax = 20 tries 17 and 19, then stops, because 21 is over
    ' the limit.
    If (Not m_r.Verifiche(icas).VerTutteSuperate()) Then
      While (Not m_r.Verifiche(icas).VerTutteSuperate() AndAlso _
             m_d.PalLunghezza + dl <= lmax)
        m_d.PalLunghezza += dl
        If (Not Me.Calcola(eer)) Then Return False
      End While
    Else
      ' If the start passes, the value shrinks while it still passes and the next step stays at or
      ' above lmin. Example: from 15 with lmin 10 and dl 2, it tries 13 and then 11.
      While (m_r.Verifiche(icas).VerTutteSuperate() AndAlso _
             m_d.PalLunghezza - dl >= lmin)
        m_d.PalLunghezza -= dl
        If (Not Me.Calcola(eer)) Then Return False
      End While
      ' If the last shrink made the checks fail, the value goes back up one step and is
      ' recalculated. In the example, a failure at 11 returns to 13, so the kept value is the last
      ' one that passed.
      If (Not m_r.Verifiche(icas).VerTutteSuperate() AndAlso _
          m_d.PalLunghezza + dl <= lmax) Then
        m_d.PalLunghezza += dl
        If (Not Me.Calcola(eer)) Then Return False
      End If
    End If

    Return True

  End Function

  Public Function ProponiLunghezza(ByVal lmin As Double, ByVal lmax As Double, ByVal dl As Double) As Boolean
    Return Me.ProponiLunghezza(lmin, lmax, dl, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Runs the single-case search for every case that has checks and loads, and keeps the largest
  ''' resulting PalLunghezza. Each case starts from the value the previous case left, when that
  ''' value lies inside the range. The first failing case aborts the loop and returns False.
  ''' </summary>
  Public Function ProponiLunghezza(ByVal lmin As Double, ByVal lmax As Double, ByVal dl As Double, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    Dim lneff As Double = 0.0
    Dim icas As Integer
    For icas = 0 To m_d.CasNumero - 1
      If (m_d.CasTipoVerifica(icas) <> ModPortaPal.ModTipoVerifica.Nessuna AndAlso _
          m_d.CasSolNumero(icas) > 0) Then
        If (Not Me.ProponiLunghezza(icas, lmin, lmax, dl, eer)) Then Return False
        lneff = Math.Max(lneff, m_d.PalLunghezza)
      End If
    Next icas
    ' Stays 0 when no case qualifies, for example when every case has Nessuna or no loads; this is
    ' reported as Critico.
    If (lneff <= 0.0) Then
      eer.Errore("Lunghezza necessaria nulla.", Err.LivelloErrore.Critico)
      Return False
    End If
    ' Without this line, PalLunghezza would hold the last case's result rather than the maximum
    ' over all cases.
    m_d.PalLunghezza = lneff
    Return True

  End Function

#End Region

#Region "Proponi Diametro"

  Public Function ProponiDiametro(ByVal icas As Integer, ByVal dmin As Double, ByVal dmax As Double, ByVal dd As Double) As Boolean
    ' Passes Err.PattumieraErroriEsteso as the error listener.
    Return Me.ProponiDiametro(icas, dmin, dmax, dd, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' The same step search as the single-case length method, applied to PalDiametro with the range
  ''' [dmin, dmax] and step dd. Again, True does not guarantee that case icas passes all its checks
  ''' at the final value.
  ''' </summary>
  Public Function ProponiDiametro(ByVal icas As Integer, ByVal dmin As Double, ByVal dmax As Double, ByVal dd As Double, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    If (dmin < 0.0) Then
      eer.Errore("Diametro minimo negativo.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (dmax < 0.0) Then
      eer.Errore("Diametro massimo negativo.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (dmin > dmax) Then
      eer.Errore("Diametro minimo superiore al massimo.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (dd <= 0.0) Then
      eer.Errore("Incremento di diametro negativo o nullo.", Err.LivelloErrore.Critico)
      Return False
    End If

    If (m_d.CasTipoVerifica(icas) = ModPortaPal.ModTipoVerifica.Nessuna) Then
      eer.Errore("Per il caso indicato non sono previste verifiche.", Err.LivelloErrore.Critico)
      Return False
    End If
    If (m_d.CasSolNumero(icas) <= 0) Then
      eer.Errore("Il caso indicato è privo di sollecitazioni agenti.", Err.LivelloErrore.Critico)
      Return False
    End If

    ' An out-of-range start becomes the midpoint; for example, a diameter of 0.3 with range [0.4,
    ' 1.2] restarts at 0.8.
    If (m_d.PalDiametro < dmin OrElse _
        m_d.PalDiametro > dmax) Then
      m_d.PalDiametro = 0.5 * (dmin + dmax)
    End If

    If (Not Me.Calcola(eer)) Then Return False

    ' Grows the diameter while the checks fail, without stepping past dmax.
    If (Not m_r.Verifiche(icas).VerTutteSuperate()) Then
      While (Not m_r.Verifiche(icas).VerTutteSuperate() AndAlso _
             m_d.PalDiametro + dd <= dmax)
        m_d.PalDiametro += dd
        If (Not Me.Calcola(eer)) Then Return False
      End While
    Else
      ' Shrinks the diameter while the checks pass, then steps back once if the last value failed,
      ' so the kept value is the last one that passed.
      While (m_r.Verifiche(icas).VerTutteSuperate() AndAlso _
             m_d.PalDiametro - dd >= dmin)
        m_d.PalDiametro -= dd
        If (Not Me.Calcola(eer)) Then Return False
      End While
      If (Not m_r.Verifiche(icas).VerTutteSuperate() AndAlso _
          m_d.PalDiametro + dd <= dmax) Then
        m_d.PalDiametro += dd
        If (Not Me.Calcola(eer)) Then Return False
      End If
    End If

    Return True

  End Function

  Public Function ProponiDiametro(ByVal dmin As Double, ByVal dmax As Double, ByVal dd As Double) As Boolean
    Return Me.ProponiDiametro(dmin, dmax, dd, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Keeps the largest diameter found over all cases that have a check type and loads. Each search
  ''' starts from the previous case's result when that value is in range.
  ''' </summary>
  Public Function ProponiDiametro(ByVal dmin As Double, ByVal dmax As Double, ByVal dd As Double, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    Dim deff As Double = 0.0
    Dim icas As Integer
    For icas = 0 To m_d.CasNumero - 1
      If (m_d.CasTipoVerifica(icas) <> ModPortaPal.ModTipoVerifica.Nessuna AndAlso _
          m_d.CasSolNumero(icas) > 0) Then
        If (Not Me.ProponiDiametro(icas, dmin, dmax, dd, eer)) Then Return False
        deff = Math.Max(deff, m_d.PalDiametro)
      End If
    Next icas
    ' A result of zero means no case was searched.
    If (deff <= 0.0) Then
      eer.Errore("Diametro necessario nullo.", Err.LivelloErrore.Critico)
      Return False
    End If
    m_d.PalDiametro = deff
    Return True

  End Function

#End Region

#Region "Crea Dati Disegno"

  ''' <summary>
  ''' Sets the sizes and case range used later for drawing. Example: Diametro 0.6 and Lunghezza 15
  ''' give max(1.2, 7.5) = 7.5, so m_ddi_larstsx = 1.875 and m_ddi_larstdx = 15.
  ''' </summary>
  Private Sub CreaDatiPerDisegno(ByVal ind As Model.IndicazioniDisegno)

    m_ddi_larstsx = Math.Max(2.0 * m_d.Palo.Diametro, 0.5 * m_d.Palo.Lunghezza) * 0.25
    m_ddi_larstdx = Math.Max(2.0 * m_d.Palo.Diametro, 0.5 * m_d.Palo.Lunghezza) * 2

    ' Reference size is 2% of the length; for example, 15 gives 0.3. A zero or negative length
    ' falls back to 1.0, so styles never get a zero or negative scale.
    m_ddi_lrif = 0.02F * Convert.ToSingle(m_d.Palo.Lunghezza)
    If (m_ddi_lrif <= 0.0) Then
      m_ddi_lrif = 1.0
    End If

    ' Continuing the example: m_ddi_lardg = 0.25 * 16.875 = 4.21875, and m_ddi_dxdg = 1.0546875.
    m_ddi_lardg = 0.25 * (m_ddi_larstsx + m_ddi_larstdx)
    m_ddi_dxdg = 0.25 * m_ddi_lardg

    ' Each enabled option can only widen m_ddi_dxdg: to at least 10 times CalDzMax, or to 5 times
    ' the scaled data-text height.
    If (m_o.DisDiaQuoNot) Then m_ddi_dxdg = Math.Max(m_ddi_dxdg, 10.0 * m_o.CalDzMax)
    If (m_o.DisDiaQuoDat) Then m_ddi_dxdg = Math.Max(m_ddi_dxdg, 5.0F * m_ddi_lrif * m_o.DisAltTesDat)

    ' With a ModPortaPalIndicazioniDisegno and a non-negative IndiceCaso, only that one case is
    ' selected. In every other case, including a different or null indication object, the range
    ' covers all PortNumero entries.
    If (TypeOf ind Is ModPortaPalIndicazioniDisegno) Then
      Dim dind As ModPortaPalIndicazioniDisegno = CType(ind, ModPortaPalIndicazioniDisegno)

      If dind.IndiceCaso >= 0 Then

        m_ddi_icas0 = dind.IndiceCaso
        m_ddi_icas1 = dind.IndiceCaso
        m_ddi_ncas = 1

      Else

        m_ddi_icas0 = 0
        ' If PortNumero is 0, this sets the upper bound to -1 and the count to 0.
        m_ddi_icas1 = m_r.PortNumero - 1
        m_ddi_ncas = 1 + m_ddi_icas1 - m_ddi_icas0

      End If

    Else

      m_ddi_icas0 = 0
      m_ddi_icas1 = m_r.PortNumero - 1
      m_ddi_ncas = 1 + m_ddi_icas1 - m_ddi_icas0

    End If

  End Sub

#End Region

#Region "Crea Stili Disegno"

  ''' <summary>
  ''' Adds line, hatch and text styles to the drawing and stores each returned Indice in its field.
  ''' Sizes are stroke or text factors from the options times m_ddi_lrif, so they follow the
  ''' reference size set in CreaDatiPerDisegno.
  ''' </summary>
  Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    Dim szx As CadStileRetino
    Dim stx As CadStileTesto
    Dim sln As CadStileTratto

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisStrSpeTra, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.UsaRiempimento = False
    m_stt_str = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaSpeCon, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_stt_dgc = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaSpeGri, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    ' Dash pattern of 3 units on and 2 off, both proportional to the stroke width; for example,
    ' lrif 0.3 and factor 1 give {0.9, 0.6}. The other dashed styles below follow the same rule.
    sln.Tratto.Tratteggio = New Single() {m_ddi_lrif * 3 * m_o.DisDiaSpeGri, m_ddi_lrif * 2 * m_o.DisDiaSpeGri}
    m_stt_dgg = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaValSpeSt1, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.UsaRiempimento = False
    m_str_dv0 = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaValSpeSt2, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.Tratto.Tratteggio = New Single() {m_ddi_lrif * 3 * m_o.DisDiaValSpeSt2, m_ddi_lrif * 2 * m_o.DisDiaValSpeSt2}
    sln.UsaRiempimento = False
    m_str_dv1 = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaPorSpeSt1, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.UsaRiempimento = False
    m_str_dp0 = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaPorSpeSt2, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.Tratto.Tratteggio = New Single() {m_ddi_lrif * 3 * m_o.DisDiaPorSpeSt2, m_ddi_lrif * 2 * m_o.DisDiaPorSpeSt2}
    sln.UsaRiempimento = False
    m_str_dp1 = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaPorSpeSt3, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.UsaRiempimento = False
    m_str_dp2 = sln.Indice

    sln = dis.Stili.AggiungiStileTratto(m_ddi_lrif * m_o.DisDiaPorSpeSt4, False)
    sln.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    sln.Tratto.Tratteggio = New Single() {m_ddi_lrif * 3 * m_o.DisDiaPorSpeSt4, m_ddi_lrif * 2 * m_o.DisDiaPorSpeSt4}
    sln.UsaRiempimento = False
    m_str_dp3 = sln.Indice

    ' Each soil hatch scales its tile by the stratigraphy's depth span. A span of 30 gives 0.003
    ' for the scale factor 0.0001 used here, and 0.006 for the cohesive styles, which use 0.0002.
    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol0
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivo
    szx.Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te0 = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol0
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoGhiaia
    szx.Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te00 = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol0
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoSabbia
    szx.Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te01 = szx.Indice

    ' The three cohesive styles use colour DisTerCol1 and double the tile scale; rock and organic
    ' use DisTerCol2 and DisTerCol3 at the base scale.
    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol1
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivo
    szx.Riempimento.PiastrellaScala = 0.0002 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te1 = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol1
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoLimo
    szx.Riempimento.PiastrellaScala = 0.0002 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te10 = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol1
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoArgilla
    szx.Riempimento.PiastrellaScala = 0.0002 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te11 = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol2
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoRoccia
    szx.Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te2 = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
    szx.Riempimento.Colore = m_o.DisTerCol3
    szx.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoOrganico
    szx.Riempimento.PiastrellaScala = 0.0001 * (m_d.Stratigrafia.StrZMax() - m_d.Stratigrafia.StrZMin())
    m_sre_te3 = szx.Indice

    ' Vertical linear gradient whose two ends get alpha values 120 and 80.
    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
    szx.Riempimento.GradLinColore0 = Col.AssegnaAlpha(m_o.DisFalGrad0, 120)
    szx.Riempimento.GradLinColore1 = Col.AssegnaAlpha(m_o.DisFalGrad1, 80)
    szx.Riempimento.GradLinAngolo = 90.0F
    m_sre_fal = szx.Indice

    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
    szx.Riempimento.GradLinColore0 = Col.AssegnaAlpha(m_o.DisPalGrad0, 200)
    szx.Riempimento.GradLinColore1 = Col.AssegnaAlpha(m_o.DisPalGrad1, 120)
    ' The gradient angle follows Palo.Inclinazione; an inclination of 0 gives -90, a vertical
    ' gradient opposite to the previous style.
    szx.Riempimento.GradLinAngolo = -90.0 + m_d.Palo.Inclinazione
    m_sre_pal = szx.Indice

    ' A pattern fill (diagonal forward) rather than a tile or gradient, coloured by
    ' DisPalColInfQb.
    szx = dis.Stili.AggiungiStileRetino(False)
    szx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    szx.UsaRiempimento = True
    szx.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    szx.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleAvanti
    szx.Riempimento.MotivoColore = m_o.DisPalColInfQb
    m_sre_zib = szx.Indice

    ' All text styles use Arial; most share the DisAltTesRis height times m_ddi_lrif and differ
    ' only in background and border.
    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.MoltiplicaAlpha(System.Drawing.Color.LemonChiffon, 0.25)
    stx.UsaBordo = True
    m_ste_str = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
    stx.RiempimentoSfondo.GradLinColore0 = m_o.DisColTit
    stx.RiempimentoSfondo.GradLinColore1 = System.Drawing.Color.White
    stx.RiempimentoSfondo.GradLinAngolo = 90.0F
    stx.UsaBordo = True
    m_ste_tit = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(m_o.DisColSotTit, 175)
    stx.UsaBordo = True
    m_ste_sti = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(m_o.DisColQb, 175)
    stx.UsaBordo = True
    m_ste_pqb = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(m_o.DisColQs, 175)
    stx.UsaBordo = True
    m_ste_pqs = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(m_o.DisColQt, 175)
    stx.UsaBordo = True
    m_ste_pqt = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(System.Drawing.Color.LightGreen, 175)
    stx.UsaBordo = True
    m_ste_ves = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesRis, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(System.Drawing.Color.Red, 175)
    stx.UsaBordo = True
    m_ste_ven = stx.Indice

    ' Unlike the other text styles, this height is CalDzMax itself and is not multiplied by
    ' m_ddi_lrif.
    stx = dis.Stili.AggiungiStileTesto(m_o.CalDzMax, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = False
    stx.UsaBordo = False
    m_ste_qno = stx.Indice

    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesDat, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = False
    stx.UsaBordo = False
    m_ste_qda = stx.Indice

    ' Background alpha is 200 here, against 175 for the coloured result labels above; this style
    ' has no border.
    stx = dis.Stili.AggiungiStileTesto(m_ddi_lrif * m_o.DisAltTesNdg, "Arial", False)
    stx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    stx.UsaSfondo = True
    stx.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    stx.RiempimentoSfondo.Colore = Col.AssegnaAlpha(System.Drawing.Color.WhiteSmoke, 200)
    stx.UsaBordo = False
    m_ste_ndg = stx.Indice

  End Sub

#End Region

End Class
