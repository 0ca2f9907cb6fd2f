' Draws the result of a retaining-wall thrust analysis into a CAD document. It produces the
' verification texts, the arrow scale factors, the drawing styles, a summary text box, the
' resultant arrows and the segment-by-segment thrust and pressure diagrams. RapportiSpinte
' computes three scale ratios, and CreaStiliDisegno folds them into styles whose indices it stores
' in the m_ste_, m_sve_, m_sre_ and m_squ_ fields. DisegnaRisultanti and DisegnaSpinte then
' activate those indices, so the styles must be created in the same document before either one
' draws. All values are read from m_r, m_d and m_o, and the TestoSpinta helpers return an empty
' label when a quantity is absent so the drawing methods skip it.
Imports Micad
Imports G2d
Imports System.Drawing
Imports MideVan.Cad
Imports MideVan.Geotecnica
Imports MideVan.Normative

Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello

#Region "Indici stili"

#End Region

#Region "Variabili"

#End Region

#Region "Gestione documento"
#Region "Tipo documento"


#Region "Testi risultati"
    ''' <summary>
    ''' Fills rmom0 with a label and rmom1 with |VerMsta / VerMdes| to two decimals, followed by the
    ''' VerMomOk verdict. For example, VerMsta 300 and VerMdes -150 give "2.00 VERIFICATO" when
    ''' VerMomOk is set; N2 uses the current culture's separators. The caller's StringBuilder is
    ''' reused as scratch, so any earlier content is discarded.
    ''' </summary>
    Private Sub TestoSpintaRMom(ByRef rmom0 As String,
                                ByRef rmom1 As String,
                                ByVal sb As System.Text.StringBuilder)

        Dim do_sim As UMis.OpzTestoSimbolo = UMis.OpzTestoSimbolo.Predefinito
        ' A zero VerMdes would leave the ratio undefined, so both outputs are emptied instead, and
        ' callers read that as nothing to show.
        If Math.Abs(m_r.VerMdes) > 0 Then
            rmom0 = "Rapporto momenti:"
            sb.Length = 0
            sb.AppendFormat("{0:N2}", Math.Abs(m_r.VerMsta / m_r.VerMdes))
            If m_r.VerMomOk Then
                sb.Append(" VERIFICATO")
            Else
                sb.Append(" NON VERIFICATO")
            End If
            rmom1 = sb.ToString
        Else
            rmom0 = String.Empty
            rmom1 = String.Empty
        End If
    End Sub
    ''' <summary>
    ''' Builds the applied/limit foundation pressure pair. The label depends only on m_d.Metodo, and
    ''' the value is VerQapp followed by VerQamm; the comp argument does not affect the result.
    ''' </summary>
    Private Sub TestoSpintaQlim(ByVal ind As Model.IndicazioniBase,
                               ByVal comp As Boolean,
                               ByRef qlim0 As String,
                               ByRef qlim1 As String)

        Dim do_tes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        do_tes.OpzioniNumero.OrdineBase = -2

        If Math.Abs(m_r.VerQapp) > 0 Then
            Select Case m_d.Metodo
                Case ModMetodo.Opcm3274
                    qlim0 = "Pressione applicata/limite:"
                Case Else
                    qlim0 = "Pressione applicata/ammissibile:"
            End Select
            Select Case m_d.Metodo
                ' Under En1998p5 both values are written as plain two-decimal numbers with no unit
                ' conversion. Every other method converts them to the configured stress units
                ' through TestoMisura with OrdineBase set to -2.
                Case ModMetodo.En1998p5
                    qlim1 = String.Format("{0:N2}", m_r.VerQapp) & "/" &
                            String.Format("{0:N2}", m_r.VerQamm)
                Case Else
                    qlim1 = ind.UMConvenzioni.TestoMisura(m_r.VerQapp, UMisConvenzioni.Tipologia.Tensioni, do_tes) & "/" &
                            ind.UMConvenzioni.TestoMisura(m_r.VerQamm, UMisConvenzioni.Tipologia.Tensioni, do_tes)
            End Select
        Else
            ' Unlike the moment and horizontal-force texts, a zero VerQapp still yields a label,
            ' with the value replaced by "NON CALCOLABILE.", so the pressure row always has
            ' content.
            Select Case m_d.Metodo
                Case ModMetodo.Opcm3274
                    qlim0 = "Pressione applicata/limite:"
                Case Else
                    qlim0 = "Pressione applicata/ammissibile:"
            End Select
            qlim1 = "NON CALCOLABILE."
        End If

    End Sub

    ''' <summary>
    ''' The pressure ratio is taken as VerQamm / VerQapp, limit over applied. For example, 250 over
    ''' 100 gives "2.50". The verdict comes from VerQlimOk and is not derived from this ratio.
    ''' </summary>
    Private Sub TestoSpintaRQfon(ByRef rpre0 As String,
                                ByRef rpre1 As String,
                                ByVal sb As System.Text.StringBuilder)

        Dim do_sim As UMis.OpzTestoSimbolo = UMis.OpzTestoSimbolo.Predefinito
        If Math.Abs(m_r.VerQapp) > 0 Then
            rpre0 = "Rapporto pressioni:"
            sb.Length = 0
            sb.AppendFormat("{0:N2}", Math.Abs(m_r.VerQamm / m_r.VerQapp))
            If m_r.VerQlimOk Then
                sb.Append(" VERIFICATO")
            Else
                sb.Append(" NON VERIFICATO")
            End If
            rpre1 = sb.ToString

        Else
            ' With no applied pressure the ratio cannot be formed, but the label is kept so the
            ' row still appears with "NON CALCOLABILE.".
            rpre0 = "Rapporto pressioni:"
            rpre1 = "NON CALCOLABILE."
        End If

    End Sub
    ''' <summary>
    ''' Builds the horizontal-force text with one of three labels chosen by method. The value is
    ''' VerHapp/VerHamm in force units, and the pair is left empty when VerHapp is zero.
    ''' </summary>
    Private Sub TestoSpintaHlim(ByVal ind As Model.IndicazioniBase,
                               ByVal comp As Boolean,
                               ByRef hlim0 As String,
                               ByRef hlim1 As String)

        Dim do_tes As UMis.OpzTesto = UMis.OpzTesto.Predefinito

        If Math.Abs(m_r.VerHapp) > 0 Then

            Select Case m_d.Metodo
                Case ModMetodo.En1997p1, ModMetodo.En1998p5
                    hlim0 = "Sforzo orizzontale applicato/ammissibile:"
                Case ModMetodo.DMLLPP13mar88
                    hlim0 = "Sforzo orizzontale applicato/resistente:"
                Case Else
                    hlim0 = "Sforzo orizzontale applicato/limite:"
            End Select
            hlim1 = ind.UMConvenzioni.TestoMisura(m_r.VerHapp, UMisConvenzioni.Tipologia.Forze, do_tes) & "/" &
                    ind.UMConvenzioni.TestoMisura(m_r.VerHamm, UMisConvenzioni.Tipologia.Forze, do_tes)

        Else
            hlim0 = String.Empty
            hlim1 = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Builds the ratio VerHamm / VerHapp with the VerHlimOk verdict. For example, 90 over 60 gives
    ''' "1.50". The zero check on VerHapp keeps the divisor non-zero, and both strings are empty
    ''' when it fails.
    ''' </summary>
    Private Sub TestoSpintaRHfon(ByRef rhor0 As String,
                                ByRef rhor1 As String,
                                ByVal sb As System.Text.StringBuilder)

        Dim do_sim As UMis.OpzTestoSimbolo = UMis.OpzTestoSimbolo.Predefinito

        If Math.Abs(m_r.VerHapp) > 0 Then
            rhor0 = "Rapporto forze orizzontali:"
            sb.Length = 0
            sb.AppendFormat("{0:N2}", Math.Abs(m_r.VerHamm / m_r.VerHapp))
            If m_r.VerHlimOk Then
                sb.Append(" VERIFICATO")
            Else
                sb.Append(" NON VERIFICATO")
            End If
            rhor1 = sb.ToString
        Else
            rhor0 = String.Empty
            rhor1 = String.Empty
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Computes the normalising factors that CreaStiliDisegno uses: rluns for the thrust diagrams,
    ''' rlunp for the VerPt pressure vectors and rlunv for the resultant arrows. rluns and rlunp are
    ''' reciprocals of a peak value, and rlunv is half the reciprocal of VerMm. Each falls back to 1
    ''' when its value is not positive.
    ''' </summary>
    Private Sub RapportiSpinte(ByRef rluns As Double,
                               ByRef rlunv As Double,
                               ByRef rlunp As Double)

        Dim i As Integer
        Dim lmax As Double
        Dim lmin As Double = 0.0#
        Dim l As Double

        lmax = 0.0#
        ' Each thrust is divided by the modulus of the GmAspa or GmAspp vector with the same
        ' index, the same division DisegnaSpinte applies before drawing, so the peak matches the
        ' largest drawn diagram value. Those geometry arrays need at least as many entries as the
        ' thrust arrays. The passive loop runs only when VsTstata is non-empty.
        If m_r.VsTstata.Length > 0 Then
            lmin = m_r.VsTstata(0).Modulo / m_r.GmAspa.Vettore(0).Modulo
            lmax = lmin
            For i = 1 To m_r.VsTstata.Length - 1
                l = m_r.VsTstata(i).Modulo / m_r.GmAspa.Vettore(i).Modulo
                If l > lmax Then
                    lmax = l
                End If
                If l < lmin Then
                    lmin = l
                End If
            Next
            For i = 0 To m_r.VsTstatp.Length - 1
                l = m_r.VsTstatp(i).Modulo / m_r.GmAspp.Vettore(i).Modulo
                If l > lmax Then
                    lmax = l
                End If
                If l < lmin Then
                    lmin = l
                End If
            Next
        End If
        ' For example, a peak of 25 gives rluns = 0.04, so the largest diagram value times
        ' ScalaAstaDaModulo comes out at altr × 7.5 × DisDimFreVetPre.
        If lmax > 0 Then
            rluns = 1.0# / lmax
        Else
            rluns = 1.0#
        End If

        lmin = 0.0#
        lmax = 0.0#
        ' The peak starts at 0, so an empty or all-zero VerPt leaves rlunp at 1.
        If m_r.VerPt.Length > 0 Then
            For i = 0 To m_r.VerPt.Length - 1
                l = m_r.VerPt(i).Modulo
                If l > lmax Then
                    lmax = l
                End If
                If l < lmin Then
                    lmin = l
                End If
            Next
        End If
        If lmax > 0 Then
            rlunp = 1.0# / lmax
        Else
            rlunp = 1.0#
        End If

        ' With VerMm = 200, rlunv is 0.0025, so a resultant of modulus 200 gets a stem of altr ×
        ' 3.75 × DisDimFreVetRis before the style's clamping.
        If m_r.VerMm > 0.0# Then
            rlunv = 0.5 / m_r.VerMm
        Else
            rlunv = 1.0#
        End If

    End Sub

    ''' <summary>
    ''' Registers every drawing style in dis and keeps its index in a field for later activation.
    ''' Each size is an m_o option multiplied by altr. DimensioniReali makes the sizes model units,
    ''' so they scale with the wall.
    ''' </summary>
    Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno,
                                 ByVal ind As Model.IndicazioniDisegno,
                                 ByVal rlunv As Double,
                                 ByVal rlunp As Double,
                                 ByVal rluns As Double)

        ' altr is 1% of the wall height plus the lower base, so 4.0 + 2.5 gives 0.065. A
        ' non-positive sum falls back to 1, so that sizes never vanish or turn negative.
        Dim altr As Single = 0.01F * Convert.ToSingle(m_d.MurAltezza + m_d.MurBaseInf)
        If altr <= 0.0F Then altr = 1.0F

        Dim sqm As CadStileQuota
        Dim srr As CadStileRetino
        Dim stt As CadStileTesto
        Dim svv As CadStileVettore

        stt = dis.Stili.AggiungiStileTesto(altr * m_o.DisAltTesRis, "Arial", True)
        stt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        m_ste_ris = stt.Indice

        ' Style for the resultant arrows: one decimal, with black text on a bordered LemonChiffon
        ' box. Stems run between 2.5 and 10 arrowhead sizes, and ScalaAstaDaModulo includes rlunv
        ' so the drawn length follows the modulus.
        svv = dis.Stili.AggiungiStileVettore(altr * m_o.DisAltTesVetRis, "Arial", True)
        svv.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        svv.NumeroDecimali = 1S
        svv.UsaRiempimentoTesto = True
        svv.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoTesto.Colore = Color.Black
        svv.UsaSfondoTesto = True
        svv.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoSfondoTesto.Colore = Color.LemonChiffon
        svv.UsaBordoTesto = True
        svv.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoBordoTesto.Colore = Color.Black
        svv.DimensioniPuntaFreccia = altr * m_o.DisDimFreVetRis
        svv.LunghezzaMinAsta = altr * 2.5F * m_o.DisDimFreVetRis
        svv.LunghezzaMaxAsta = altr * 10.0F * m_o.DisDimFreVetRis
        ' In this file only the resultant style switches the min/max stem limits on.
        ' DisegnaRisultanti reads these same limits when it shifts coincident arrows.
        svv.UsaLunghezzaMinAsta = True
        svv.UsaLunghezzaMaxAsta = True
        svv.Asta.Spessore = altr * m_o.DisSpeLinVetRis
        svv.ScalaAstaDaModulo = altr * 7.5F * m_o.DisDimFreVetRis * rlunv
        m_sve_ris = svv.Indice

        ' Style for the thrust diagrams, with two decimals and a scale that includes rluns. Its
        ' min/max stem lengths are assigned, but their use flags are not set here.
        svv = dis.Stili.AggiungiStileVettore(altr * m_o.DisAltTesVetPre, "Arial", True)
        svv.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        svv.NumeroDecimali = 2S
        svv.UsaRiempimentoTesto = True
        svv.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoTesto.Colore = Color.Black
        svv.UsaSfondoTesto = True
        svv.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoSfondoTesto.Colore = Color.LemonChiffon
        svv.UsaBordoTesto = True
        svv.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoBordoTesto.Colore = Color.Black
        svv.DimensioniPuntaFreccia = altr * m_o.DisDimFreVetPre
        svv.LunghezzaMinAsta = altr * 2.5F * m_o.DisDimFreVetPre
        svv.LunghezzaMaxAsta = altr * 10.0F * m_o.DisDimFreVetPre
        svv.Asta.Spessore = altr * m_o.DisSpeLinVetPre
        svv.ScalaAstaDaModulo = altr * 7.5F * m_o.DisDimFreVetPre * rluns
        m_sve_spi = svv.Indice

        ' Style for the pressure vectors, built the same way as the thrust style except that its
        ' scale includes rlunp.
        svv = dis.Stili.AggiungiStileVettore(altr * m_o.DisAltTesVetPre, "Arial", True)
        svv.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        svv.NumeroDecimali = 2S
        svv.UsaRiempimentoTesto = True
        svv.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoTesto.Colore = Color.Black
        svv.UsaSfondoTesto = True
        svv.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoSfondoTesto.Colore = Color.LemonChiffon
        svv.UsaBordoTesto = True
        svv.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        svv.RiempimentoBordoTesto.Colore = Color.Black
        svv.DimensioniPuntaFreccia = altr * m_o.DisDimFreVetPre
        svv.LunghezzaMinAsta = altr * 2.5F * m_o.DisDimFreVetPre
        svv.LunghezzaMaxAsta = altr * 10.0F * m_o.DisDimFreVetPre
        svv.Asta.Spessore = altr * m_o.DisSpeLinVetPre
        svv.ScalaAstaDaModulo = altr * 7.5F * m_o.DisDimFreVetPre * rlunp
        m_sve_pre = svv.Indice

        ' Tiled hatch using the mat_ter_varie image scaled by DisScaPiaMur.
        srr = dis.Stili.AggiungiStileRetino(True)
        srr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        srr.UsaRiempimento = True
        srr.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        srr.Riempimento.Piastrella = Risorse.NomeImmagine.mat_ter_varie
        srr.Riempimento.PiastrellaScala = m_o.DisScaPiaMur
        m_sre_mur = srr.Indice

        ' Dimension style whose arrowhead is 0.25 and whose maximum extension is 5 times the
        ' dimension text height.
        sqm = dis.Stili.AggiungiStileQuota(altr * m_o.DisAltTesQuo, "Arial", False)
        sqm.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sqm.AdattaTesto = True
        sqm.DimensioniPuntaFreccia = altr * 0.25F * m_o.DisAltTesQuo
        sqm.LunghezzaMaxEstensione = altr * 5.0F * m_o.DisAltTesQuo
        m_squ_mur = sqm.Indice

        ' Vertical linear gradient from a semi-transparent blue (alpha 120) to a more transparent
        ' cyan (alpha 80).
        srr = dis.Stili.AggiungiStileRetino(True)
        srr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        srr.UsaRiempimento = True
        srr.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        srr.Riempimento.GradLinColore0 = Color.FromArgb(120, 0, 0, 200)
        srr.Riempimento.GradLinColore1 = Color.FromArgb(80, 0, 255, 255)
        srr.Riempimento.GradLinAngolo = 90.0F
        m_sre_fal = srr.Indice

        srr = dis.Stili.AggiungiStileRetino(True)
        srr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        srr.UsaRiempimento = True
        srr.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
        srr.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.GrigliaLarga
        m_sre_str = srr.Indice

    End Sub

    ''' <summary>
    ''' Draws the lines returned by TestiSpinte in a single text box placed beside the wall.
    ''' </summary>
    Private Sub DisegnaTesti(ByVal dis As ICadDisegno,
                            ByVal ind As Model.IndicazioniDisegno)

        Dim all As New G2d.Allineamento(AllinOriz.Centro, AllinVert.Sopra)
        dis.Stili.AttivaStileTesto(m_ste_ris)
        ' The hidden stroke and hatch styles keep the box outline and fill invisible, so only the
        ' text shows.
        dis.Stili.AttivaStileTratto("Nascosto")
        dis.Stili.AttivaStileRetino("Nascosto")
        Dim btx As Double
        Dim ctx As Double
        ' The box is BaseInf + BaseSup wide and as tall as the wall. Its anchor is the lower
        ' uphill point moved along x by 0.55 of that width, which keeps the text clear of the
        ' wall; Restringi shrinks the text to fit the box.
        ctx = m_d.Muro.BaseInf + m_d.Muro.BaseSup
        btx = m_d.Muro.Altezza
        Dim p0 As G2dPunto = m_d.Muro.PuntoInferioreMonte()
        p0.x = p0.x + 0.55 * ctx

        Dim testi() As String = TestiSpinte(ind, False)
        dis.AggiungiCasellaTesto(p0, ctx, btx, Util.StringaDaRighe(testi), 0.0#, all, Cad.MCAdattamento.Restringi, G2d.MarginiRett.Zero, String.Empty, Color.Black)

    End Sub
    ''' <summary>
    ''' Draws each resultant as an arrow labelled with the label and value from its TestoSpinta
    ''' helper, skipping any resultant whose label comes back empty. All the helpers share tes as a
    ''' scratch buffer, and every arrow uses the top-left alignment alc.
    ''' </summary>
    Private Sub DisegnaRisultanti(ByVal dis As ICadDisegno,
                                  ByVal ind As Model.IndicazioniDisegno)


        Dim i As Integer

        Dim ver As G2dVettore
        Dim alc As G2d.Allineamento
        Dim als As G2d.Allineamento

        Dim tes As System.Text.StringBuilder
        Dim ssp As String = String.Empty
        Dim sts As String = String.Empty
        Dim stp As String = String.Empty
        Dim ssm As String = String.Empty
        Dim sam As String = String.Empty
        Dim sti As String = String.Empty
        Dim sds As String = String.Empty
        Dim sdd As String = String.Empty
        Dim sas As String = String.Empty
        Dim ssa As String = String.Empty
        Dim sad As String = String.Empty
        Dim scm As String = String.Empty
        Dim ssti As String = String.Empty
        Dim satp As String = String.Empty
        Dim saap As String = String.Empty
        Dim spm As String = String.Empty
        Dim spt As String = String.Empty
        Dim spmm As String = String.Empty
        Dim spmt As String = String.Empty
        Dim sss As String = String.Empty
        Dim sst As String = String.Empty
        Dim sds1 As String = String.Empty
        Dim sds2 As String = String.Empty
        Dim sr1 As String = String.Empty
        Dim sr2 As String = String.Empty
        Dim sb1 As String = String.Empty
        Dim sb2 As String = String.Empty
        Dim sr3 As String = String.Empty
        Dim sr4 As String = String.Empty
        Dim sr5 As String = String.Empty
        Dim spd As String = String.Empty

        tes = New System.Text.StringBuilder
        alc = New G2d.Allineamento(AllinOriz.Sinistra, AllinVert.Sopra)
        als = New G2d.Allineamento(AllinOriz.Sinistra, AllinVert.Sotto)

        ' The resultant style must be active here, because its ScalaAstaDaModulo and stem limits
        ' are read below.
        dis.Stili.AttivaStileVettore(m_sve_ris)

        TestoSpintaTS(ind, False, sts, sds1, tes)
        If sts.Length > 0 Then
            dis.AggiungiVettore(m_r.VerTsa.Punto, _
                                m_r.VerTsa.Vettore, _
                                False, _
                                alc, _
                                sts & " " & sds1, _
                                m_o.DisColTsa)
        End If
        TestoSpintaTD(ind, False, sdd, sds2, tes)
        If sdd.Length > 0 Then
            ' When the dynamic point is closer than 10 to the static one, as measured by
            ' DistanzaPuntoPunto2, the static arrow's drawn stem is recomputed: the modulus times
            ' ScalaAstaDaModulo, clamped to the stem limits. For example, a scale of 0.02 and a
            ' modulus of 150 give 3.0, which is kept with limits 1.5 and 6.
            If G2d.DistanzaPuntoPunto2(m_r.VerTda.Punto, m_r.VerTsa.Punto) < 10 Then
                ver = m_r.VerTsa.Vettore * dis.Stili.StileVettore(m_sve_ris).ScalaAstaDaModulo
                If ver.Modulo < dis.Stili.StileVettore(m_sve_ris).LunghezzaMinAsta Then
                    ver.Modulo = dis.Stili.StileVettore(m_sve_ris).LunghezzaMinAsta
                ElseIf ver.Modulo > dis.Stili.StileVettore(m_sve_ris).LunghezzaMaxAsta Then
                    ver.Modulo = dis.Stili.StileVettore(m_sve_ris).LunghezzaMaxAsta
                End If
                ' The dynamic arrow's start is built from its own point and that stem with factor
                ' -1, so it is displaced by the static arrow's drawn length instead of being drawn
                ' over it.
                dis.AggiungiVettore(New G2dPunto(m_r.VerTda.Punto, ver, -1.0#), m_r.VerTda.Vettore, False, alc, sdd & " " & sds2, m_o.DisColTda)
            Else
                dis.AggiungiVettore(m_r.VerTda.Punto, m_r.VerTda.Vettore, False, alc, sdd & " " & sds2, m_o.DisColTda)
            End If
        End If

        TestoSpintaAS(ind, False, ssa, sr1, tes)
        If ssa.Length > 0 Then
            dis.AggiungiVettore(m_r.VerAsa.Punto, m_r.VerAsa.Vettore, False, alc, ssa & " " & sr1, m_o.DisColAsa)
        End If

        TestoSpintaAD(ind, False, sad, sr2, tes)
        If sad.Length > 0 Then
            ' Applies the same displacement to the VerAda/VerAsa pair.
            If G2d.DistanzaPuntoPunto2(m_r.VerAda.Punto, m_r.VerAsa.Punto) < 10 Then
                ver = m_r.VerAsa.Vettore * dis.Stili.StileVettore(m_sve_ris).ScalaAstaDaModulo
                If ver.Modulo < dis.Stili.StileVettore(m_sve_ris).LunghezzaMinAsta Then
                    ver.Modulo = dis.Stili.StileVettore(m_sve_ris).LunghezzaMinAsta
                ElseIf ver.Modulo > dis.Stili.StileVettore(m_sve_ris).LunghezzaMaxAsta Then
                    ver.Modulo = dis.Stili.StileVettore(m_sve_ris).LunghezzaMaxAsta
                End If
                dis.AggiungiVettore(New G2dPunto(m_r.VerAda.Punto, ver, -1.0#), m_r.VerAda.Vettore, False, alc, sad & " " & sr2, m_o.DisColAda)
            Else
                dis.AggiungiVettore(m_r.VerAda.Punto, m_r.VerAda.Vettore, False, alc, sad & " " & sr2, m_o.DisColAda)
            End If
        End If
        ' The remaining resultants are drawn at their own points with no overlap check.
        TestoSpintaCM(ind, False, scm, sb1, tes)
        If scm.Length > 0 Then
            dis.AggiungiVettore(m_r.VerCsm.Punto, m_r.VerCsm.Vettore, False, alc, scm & " " & sb1, m_o.DisColCsm)
        End If
        TestoSpintaTP(ind, False, ssti, sb2, tes)
        If ssti.Length > 0 Then
            dis.AggiungiVettore(m_r.VerTsp.Punto, m_r.VerTsp.Vettore, False, alc, ssti & " " & sb2, m_o.DisColTsp)
        End If
        TestoSpintaAP(ind, False, satp, saap, tes)
        If satp.Length > 0 Then
            dis.AggiungiVettore(m_r.VerAsp.Punto, m_r.VerAsp.Vettore, False, alc, satp & " " & saap, m_o.DisColAsp)
        End If
        TestoSpintaPM(ind, False, spm, spt, tes)
        If spm.Length > 0 Then
            dis.AggiungiVettore(m_r.VerPpm.Punto, m_r.VerPpm.Vettore, False, alc, spm & " " & spt, m_o.DisColPpm)
        End If
        TestoSpintaPV(ind, False, spmm, spmt, tes)
        If spmm.Length > 0 Then
            dis.AggiungiVettore(m_r.VerPpv.Punto, m_r.VerPpv.Vettore, False, alc, spmm & " " & spmt, m_o.DisColPpv)
        End If
        TestoSpintaSI(ind, False, sss, sst, tes)
        If sss.Length > 0 Then
            dis.AggiungiVettore(m_r.VerSsi.Punto, m_r.VerSsi.Vettore, False, alc, sss & " " & sst, m_o.DisColSsi)
        End If
        TestoSpintaMS(ind, False, ssm, sr3, tes)
        If ssm.Length > 0 Then
            dis.AggiungiVettore(m_r.VerMs.Punto, m_r.VerMs.Vettore, False, alc, ssm & " " & sr3, m_o.DisColMs)
        End If
        TestoSpintaMD(ind, False, sam, sr4, tes)
        If sam.Length > 0 Then
            dis.AggiungiVettore(m_r.VerMd.Punto, m_r.VerMd.Vettore, False, alc, sam & " " & sr4, m_o.DisColMd)
        End If
        TestoSpintaRT(ind, False, sti, sr5, tes)
        If sti.Length > 0 Then
            dis.AggiungiVettore(m_r.VerRt.Punto, m_r.VerRt.Vettore, False, alc, sti & " " & sr5, m_o.DisColRt)
        End If

        ' The pressure vectors VerPt are drawn only when DisDisVetPre is set. They use the
        ' pressure style, bottom-left alignment, stress units and the DisColRt colour, and null
        ' vectors are skipped.
        If Not m_o.DisDisVetPre Then Exit Sub

        dis.Stili.AttivaStileVettore(m_sve_pre)
        For i = 0 To m_r.VerPt.Length - 1
            If Not m_r.VerPt(i).Nullo() Then
                dis.AggiungiVettore(m_r.VerPt(i).Punto, m_r.VerPt(i).Vettore, False, als, ind.UMConvenzioni.TestoMisura(m_r.VerPt(i).Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito), m_o.DisColRt)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Draws the distributed diagrams segment by segment. Each vector is multiplied by the
    ''' reciprocal of the matching geometry vector's modulus (GmAspa, GmAspp, GmAppm, GmAppv or
    ''' GmApbm), and the result is labelled as a stress. Colours match those of the resultants in
    ''' DisegnaRisultanti, and nothing is drawn unless DisDisVetPre is set.
    ''' </summary>
    Private Sub DisegnaSpinte(ByVal dis As ICadDisegno,
                              ByVal ind As Model.IndicazioniDisegno)


        Dim i As Integer
        Dim pdm As G2dPunto
        Dim rnu As Double
        Dim ver As G2dVettore
        Dim als As G2d.Allineamento
        Dim ssp As String

        als = New G2d.Allineamento(AllinOriz.Sinistra, AllinVert.Sotto)

        If Not m_o.DisDisVetPre Then Exit Sub

        ' Every diagram below uses the thrust style, whose scale includes rluns.
        dis.Stili.AttivaStileVettore(m_sve_spi)
        For i = 0 To m_r.VsTdina.Length - 1
            If Not m_r.VsTdina(i).Nullo() Then
                pdm = m_r.VsTdina(i).Punto
                ' For example, a geometry vector of modulus 0.5 gives rnu = 2, so a segment value
                ' of 10 is drawn and labelled as 20.
                rnu = 1.0# / m_r.GmAspa.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsTdina(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColTsa)
            End If
            ' VsAdina is indexed over VsTdina's range, so it must have at least as many entries.
            If Not m_r.VsAdina(i).Nullo() Then
                ' When the segment has a VsTdina vector, the VsAdina arrow starts at that vector's
                ' point minus its scaled vector, so the two arrows sit end to end. Otherwise the
                ' VsAdina arrow starts at its own point.
                If Not m_r.VsTdina(i).Nullo() Then
                    pdm = m_r.VsTdina(i).Punto
                    rnu = 1.0# / m_r.GmAspa.Vettore(i).Modulo
                    ver = New G2dVettore(m_r.VsTdina(i).Vettore, rnu)
                    pdm.Sottrai(ver)
                Else
                    pdm = m_r.VsAdina(i).Punto
                End If
                rnu = 1.0# / m_r.GmAspa.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsAdina(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColAsa)
            End If
        Next

        For i = 0 To m_r.VsCarm.Length - 1
            If Not m_r.VsCarm(i).Nullo() Then
                pdm = m_r.VsCarm(i).Punto
                rnu = 1.0# / m_r.GmAspa.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsCarm(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColCsm)
            End If
        Next

        For i = 0 To m_r.VsTstatp.Length - 1
            If Not m_r.VsTstatp(i).Nullo() Then
                pdm = m_r.VsTstatp(i).Punto
                rnu = 1.0# / m_r.GmAspp.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsTstatp(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColTsp)
            End If
        Next

        ' Applies the same end-to-end placement to VsAstatp relative to VsTstatp. VsTstatp and
        ' GmAspp need at least as many entries as VsAstatp.
        For i = 0 To m_r.VsAstatp.Length - 1
            If Not m_r.VsAstatp(i).Nullo() Then
                If Not m_r.VsTstatp(i).Nullo() Then
                    pdm = m_r.VsTstatp(i).Punto
                    rnu = 1.0# / m_r.GmAspp.Vettore(i).Modulo
                    ver = New G2dVettore(m_r.VsTstatp(i).Vettore, rnu)
                    pdm.Sottrai(ver)
                Else
                    pdm = m_r.VsAstatp(i).Punto
                End If
                rnu = 1.0# / m_r.GmAspp.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsAstatp(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColAsp)
            End If
        Next

        ' The last three diagrams are each divided by their own geometry array, and each uses the
        ' colour of its matching resultant.
        For i = 0 To m_r.VsPprom.Length - 1
            If Not m_r.VsPprom(i).Nullo() Then
                pdm = m_r.VsPprom(i).Punto
                rnu = 1.0# / m_r.GmAppm.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsPprom(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColPpm)
            End If
        Next


        For i = 0 To m_r.VsPprov.Length - 1
            If Not m_r.VsPprov(i).Nullo() Then
                pdm = m_r.VsPprov(i).Punto
                rnu = 1.0# / m_r.GmAppv.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsPprov(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColPpv)
            End If
        Next

        For i = 0 To m_r.VsSsidr.Length - 1
            If Not m_r.VsSsidr(i).Nullo() Then
                pdm = m_r.VsSsidr(i).Punto
                rnu = 1.0# / m_r.GmApbm.Vettore(i).Modulo
                ver = New G2dVettore(m_r.VsSsidr(i).Vettore, rnu)
                ssp = ind.UMConvenzioni.TestoMisura(ver.Modulo, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTesto.Predefinito)
                dis.AggiungiVettore(pdm, ver, False, als, ssp, m_o.DisColSsi)
            End If
        Next

    End Sub
#End Region
#End Region
End Class
