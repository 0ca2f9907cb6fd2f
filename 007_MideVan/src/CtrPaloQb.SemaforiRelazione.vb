' Keeps the pile base-capacity control's method tabs and status icons in step with the current
' calculation, and builds the report shown in the embedded web browser. CtrAggiornaSemafori first
' runs m_dp.Calcola and then reads the reference stratum through PaQc1 and QcStratoInd. The same
' calculation gate and stratum lookup recur in the three report builders. CreaRelazioneWebCtr
' chooses one of those builders from the selected web tab and hands the result to
' App.RelApriWebCtr. State shared across the methods is m_dp, m_oc, m_mqb, QbMetodoSelezionato and
' the report option checkboxes.
Partial Public Class CtrPaloQb
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets one icon index per capacity method on both the method's tab and its matching status
    ''' picture, and enables or disables all eleven tabs, depending on whether the calculation
    ''' succeeds and yields a reference stratum.
    ''' </summary>
    Private Sub CtrAggiornaSemafori()
        ' OrElse short-circuits, so Calcola runs only when m_dp exists, and PaQc1 and QcStratoInd
        ' are read only after Calcola has returned True. QcStratoInd is indexed only when PaQc1 is
        ' not negative.
        If m_dp Is Nothing OrElse Not m_dp.Calcola(m_oc, Err.PattumieraErroriEsteso) OrElse m_dp.PaQc1 < 0 OrElse m_dp.QcStratoInd(m_dp.PaQc1) < 0 Then
            ' Index 6 marks the no-calculation state. Each tab and status picture gets it, so no
            ' icon from an earlier evaluation is left showing.
            c_tab_asseg.ImageIndex = 6
            c_asseg_sem.ImageIndex = 6
            c_tab_vesic.ImageIndex = 6
            c_vesic_sem.ImageIndex = 6
            c_tab_prspt.ImageIndex = 6
            c_prspt_sem.ImageIndex = 6
            c_tab_prcpt.ImageIndex = 6
            c_prcpt_sem.ImageIndex = 6
            c_tab_jalan.ImageIndex = 6
            c_jalan_sem.ImageIndex = 6
            c_tab_reone.ImageIndex = 6
            c_reone_sem.ImageIndex = 6
            c_tab_berez.ImageIndex = 6
            c_berez_sem.ImageIndex = 6
            c_tab_coesi.ImageIndex = 6
            c_coesi_sem.ImageIndex = 6
            c_tab_asgit.ImageIndex = 6
            c_asgit_sem.ImageIndex = 6
            c_tab_rocci.ImageIndex = 6
            c_rocci_sem.ImageIndex = 6
            c_tab_avvit.ImageIndex = 6
            c_avvit_sem.ImageIndex = 6

            ' With no usable stratum the method tabs are disabled so they cannot be opened.
            c_tab_asseg.Enabled = False
            c_tab_vesic.Enabled = False
            c_tab_prspt.Enabled = False
            c_tab_prcpt.Enabled = False
            c_tab_jalan.Enabled = False
            c_tab_reone.Enabled = False
            c_tab_berez.Enabled = False
            c_tab_coesi.Enabled = False
            c_tab_asgit.Enabled = False
            c_tab_rocci.Enabled = False
            c_tab_avvit.Enabled = False
        Else
            ' From here the reference stratum index m_dp.QcStratoInd(m_dp.PaQc1) is known to be
            ' non-negative, so each Indicato call below receives a valid stratum.
            c_tab_asseg.Enabled = True
            c_tab_vesic.Enabled = True
            c_tab_prspt.Enabled = True
            c_tab_prcpt.Enabled = True
            c_tab_jalan.Enabled = True
            c_tab_reone.Enabled = True
            c_tab_berez.Enabled = True
            c_tab_coesi.Enabled = True
            c_tab_asgit.Enabled = True
            c_tab_rocci.Enabled = True
            c_tab_avvit.Enabled = True

            ' Icon index = base + outcome, with base 3 for an active method and 0 for an inactive
            ' one, and outcome 0 for Indicato, 1 for any other value and 2 for NonIndicato. For
            ' example, an active method that returns NonIndicato gets 3 + 2 = 5.
            If m_mqb.MetAssegnatoAttivo Then
                Select Case m_mqb.MetAssegnatoDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_asseg.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_asseg.ImageIndex = 5
                    Case Else
                        c_tab_asseg.ImageIndex = 4
                End Select
            Else
                ' An inactive method still has its suitability checked and shown, using the 0 to 2
                ' range of icons.
                Select Case m_mqb.MetAssegnatoDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_asseg.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_asseg.ImageIndex = 2
                    Case Else
                        c_tab_asseg.ImageIndex = 1
                End Select
            End If
            ' The status picture copies the tab's index, so the two always show the same state for
            ' a method.
            c_asseg_sem.ImageIndex = c_tab_asseg.ImageIndex

            If m_mqb.MetVesicAttivo Then
                Select Case m_mqb.MetVesicDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_vesic.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_vesic.ImageIndex = 5
                    Case Else
                        c_tab_vesic.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetVesicDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_vesic.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_vesic.ImageIndex = 2
                    Case Else
                        c_tab_vesic.ImageIndex = 1
                End Select
            End If
            c_vesic_sem.ImageIndex = c_tab_vesic.ImageIndex

            ' The SPT data is cast with DirectCast to GeoPaloMetQb before Indicato is called. If
            ' the object is not of that type, the cast throws InvalidCastException.
            If m_mqb.MetProvaSPTAttivo Then
                Select Case DirectCast(m_mqb.MetProvaSPTDati, GeoPaloMetQb).Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_prspt.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_prspt.ImageIndex = 5
                    Case Else
                        c_tab_prspt.ImageIndex = 4
                End Select
            Else
                Select Case DirectCast(m_mqb.MetProvaSPTDati, GeoPaloMetQb).Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_prspt.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_prspt.ImageIndex = 2
                    Case Else
                        c_tab_prspt.ImageIndex = 1
                End Select
            End If
            c_prspt_sem.ImageIndex = c_tab_prspt.ImageIndex

            If m_mqb.MetProvaCPTAttivo Then
                Select Case m_mqb.MetProvaCPTDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_prcpt.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_prcpt.ImageIndex = 5
                    Case Else
                        c_tab_prcpt.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetProvaCPTDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_prcpt.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_prcpt.ImageIndex = 2
                    Case Else
                        c_tab_prcpt.ImageIndex = 1
                End Select
            End If
            c_prcpt_sem.ImageIndex = c_tab_prcpt.ImageIndex

            If m_mqb.MetJamLanAttivo Then
                Select Case m_mqb.MetJamLanDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_jalan.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_jalan.ImageIndex = 5
                    Case Else
                        c_tab_jalan.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetJamLanDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_jalan.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_jalan.ImageIndex = 2
                    Case Else
                        c_tab_jalan.ImageIndex = 1
                End Select
            End If
            c_jalan_sem.ImageIndex = c_tab_jalan.ImageIndex

            If m_mqb.MetReeseONeillAttivo Then
                Select Case m_mqb.MetReeseONeillDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_reone.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_reone.ImageIndex = 5
                    Case Else
                        c_tab_reone.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetReeseONeillDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_reone.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_reone.ImageIndex = 2
                    Case Else
                        c_tab_reone.ImageIndex = 1
                End Select
            End If
            c_reone_sem.ImageIndex = c_tab_reone.ImageIndex

            If m_mqb.MetBerezantzevAttivo Then
                Select Case m_mqb.MetBerezantzevDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_berez.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_berez.ImageIndex = 5
                    Case Else
                        c_tab_berez.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetBerezantzevDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_berez.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_berez.ImageIndex = 2
                    Case Else
                        c_tab_berez.ImageIndex = 1
                End Select
            End If
            c_berez_sem.ImageIndex = c_tab_berez.ImageIndex

            If m_mqb.MetCoesivoAttivo Then
                Select Case m_mqb.MetCoesivoDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_coesi.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_coesi.ImageIndex = 5
                    Case Else
                        c_tab_coesi.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetCoesivoDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_coesi.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_coesi.ImageIndex = 2
                    Case Else
                        c_tab_coesi.ImageIndex = 1
                End Select
            End If
            c_coesi_sem.ImageIndex = c_tab_coesi.ImageIndex

            If m_mqb.MetAgiAttivo Then
                Select Case m_mqb.MetAgiDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_asgit.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_asgit.ImageIndex = 5
                    Case Else
                        c_tab_asgit.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetAgiDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_asgit.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_asgit.ImageIndex = 2
                    Case Else
                        c_tab_asgit.ImageIndex = 1
                End Select
            End If
            c_asgit_sem.ImageIndex = c_tab_asgit.ImageIndex

            If m_mqb.MetRocciaAttivo Then
                Select Case m_mqb.MetRocciaDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_rocci.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_rocci.ImageIndex = 5
                    Case Else
                        c_tab_rocci.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetRocciaDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_rocci.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_rocci.ImageIndex = 2
                    Case Else
                        c_tab_rocci.ImageIndex = 1
                End Select
            End If
            c_rocci_sem.ImageIndex = c_tab_rocci.ImageIndex

            ' The last method follows the same base-plus-outcome mapping as the ones above.
            If m_mqb.MetAvvitatoAttivo Then
                Select Case m_mqb.MetAvvitatoDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_avvit.ImageIndex = 3
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_avvit.ImageIndex = 5
                    Case Else
                        c_tab_avvit.ImageIndex = 4
                End Select
            Else
                Select Case m_mqb.MetAvvitatoDati.Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                    Case Geo.MCalIndicazione.Indicato
                        c_tab_avvit.ImageIndex = 0
                    Case Geo.MCalIndicazione.NonIndicato
                        c_tab_avvit.ImageIndex = 2
                    Case Else
                        c_tab_avvit.ImageIndex = 1
                End Select
            End If
            c_avvit_sem.ImageIndex = c_tab_avvit.ImageIndex
        End If
    End Sub

    ''' <summary>
    ''' Puts a tab page back in the tab control at a position set by its numeric Tag, so hidden
    ''' pages return in a fixed order.
    ''' </summary>
    Private Sub CtrInserisciPagina(ByVal tp As TabPage)
        ' A page that is already shown is left where it is, so it is never added twice.
        If c_tab.TabPages.Contains(tp) Then Return
        ' Every Tag, both on this page and on the pages already shown, must hold an integer
        ' string. Otherwise Integer.Parse throws.
        Dim ordTp As Integer = Integer.Parse(tp.Tag.ToString)
        Dim i As Integer
        Dim j As Integer
        For i = 0 To c_tab.TabPages.Count - 1
            j = Integer.Parse(c_tab.TabPages(i).Tag.ToString)
            ' The page goes in front of the first page with a larger Tag. If the shown Tags are 1,
            ' 3 and 5 and the new Tag is 4, it goes in at index 2, before 5. On an equal Tag the
            ' new page goes after the existing one, because the test is strictly greater.
            If j > ordTp Then
                c_tab.TabPages.Insert(i, tp)
                Return
            End If
        Next
        ' No shown page has a larger Tag, so the page goes at the end.
        c_tab.TabPages.Add(tp)
    End Sub

    ''' <summary>
    ''' The Contains check makes a second remove of the same page do nothing.
    ''' </summary>
    Private Sub CtrRimuoviPagina(ByVal tp As TabPage)
        If c_tab.TabPages.Contains(tp) Then c_tab.TabPages.Remove(tp)
    End Sub

    ''' <summary>
    ''' Builds the report that belongs to the selected web tab and displays it in c_web. Nothing
    ''' happens if no known tab is selected or if the builder returns Nothing.
    ''' </summary>
    Private Sub CreaRelazioneWebCtr()
        Dim rl As RelRelazione = Nothing

        If c_webtab.SelectedTab Is c_webtab_des Then
            rl = CreaRelazioneDescrizione()

        ElseIf c_webtab.SelectedTab Is c_webtab_por Then
            rl = CreaRelazionePortate()

        ElseIf c_webtab.SelectedTab Is c_webtab_ido Then
            rl = CreaRelazioneIdoneita()
        End If

        ' CreaRelazioneIdoneita returns Nothing when single-method mode is on and no method is
        ' selected. The browser is then left as it is.
        If rl Is Nothing Then Return
        ' Any exception from these browser settings is caught and ignored, so the report is still
        ' opened.
        Try
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
        End Try
        App.RelApriWebCtr(rl, c_web)
    End Sub

    ''' <summary>
    ''' Builds the capacity report. Without data it gives only method descriptions. With data it
    ''' runs the calculation and then writes an optional introduction, an optional summary and the
    ''' detailed computation, for all active methods or for the selected one.
    ''' </summary>
    Private Function CreaRelazionePortate() As RelRelazione
        Dim rl As RelRelazione = Nothing
        ' Without pile data nothing can be computed, so only descriptive text is produced.
        ' c_relpor_gen chooses between the overall description of all methods and the description
        ' of the selected method.
        If m_dp Is Nothing Then
            If c_relpor_gen.Checked Then
                rl = New RelRelazione
                Dim ptmp As New RelEParagrafo(rl)
                ptmp.Inserisci(m_mqb.Descrizione(True))
                Return rl
            Else
                rl = New RelRelazione
                Dim ptmp As New RelEParagrafo(rl)
                ' The selected method's name and its description are joined by ". " in a single
                ' paragraph.
                GeoPalo.AggiungiTestoMetodo(GeoPalo.QbNome(QbMetodoSelezionato), ptmp, False)
                ptmp.Inserisci(". ")
                ptmp.Inserisci(GeoPalo.QbDescrizione(QbMetodoSelezionato))
                Return rl
            End If
        Else
            ' A fresh error list catches the Calcola messages, so they can be listed in the report
            ' if Calcola fails.
            rl = New RelRelazione
            Dim errElenco As New ErrAscoltaElenco
            Dim ptmp As RelEParagrafo
            If Not m_dp.Calcola(m_oc, errElenco) Then
                ptmp = New RelEParagrafo(rl)
                ptmp.Inserisci("Impossibile eseguire il calcolo.")
                ' Each error message gets its own paragraph, placed after the failure line.
                For ie = 0 To errElenco.Numero - 1
                    ptmp = New RelEParagrafo(rl)
                    ptmp.Inserisci(errElenco.Errore(ie).Testo)
                Next
            Else
                ' re is built on rl, so computations given re write their details into this same
                ' report.
                Dim re As New GeoPalo.OpzRelazione(rl)
                Dim fTes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
                Dim pTmpInt As RelEParagrafo

                ' The introduction paragraph names the methods together with their suitability for
                ' the reference stratum.
                If c_relpor_int.Checked Then
                    pTmpInt = New RelEParagrafo(rl)
                    If c_relpor_gen.Checked Then
                        ' Lists every active method, separated by ", ", each followed by its
                        ' suitability in parentheses. For example, two methods give "Metodi: A
                        ' (…), B (…)".
                        Dim qbMets() As Geo.MCalPaloQb = m_mqb.ElencoMetodiAttivi()
                        pTmpInt.Inserisci("Metodi: ")
                        For im = 0 To qbMets.Length - 1
                            If im > 0 Then pTmpInt.Inserisci(", ")
                            GeoPalo.AggiungiTestoMetodo(m_mqb.DatiMetodoQb(qbMets(im)).Nome(True), pTmpInt, True)
                            pTmpInt.Inserisci(" (")
                            ' Suitability can only be checked when a reference stratum index
                            ' exists. Otherwise a red "errore" is written in its place.
                            If m_dp.PaQc1 >= 0 AndAlso m_dp.QcStratoInd(m_dp.PaQc1) >= 0 Then
                                Dim cIdo As Geo.MCalIndicazione = m_mqb.DatiMetodoQb(qbMets(im)).Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                                GeoPalo.AggiungiTestoIdoneita(cIdo, pTmpInt, True)
                            Else
                                pTmpInt.Inserisci("errore", New RelStileTes(Drawing.Color.Red, True, True))
                            End If
                            pTmpInt.Inserisci(")")
                        Next
                    Else
                        ' In single-method mode only the selected method and its suitability are
                        ' written, separated by one space.
                        GeoPalo.AggiungiTestoMetodo(m_mqb.DatiMetodoQb(QbMetodoSelezionato).Nome(True), pTmpInt, False)
                        pTmpInt.Inserisci(" ")
                        If m_dp.PaQc1 >= 0 AndAlso m_dp.QcStratoInd(m_dp.PaQc1) >= 0 Then
                            Dim cIdo As Geo.MCalIndicazione = m_mqb.DatiMetodoQb(QbMetodoSelezionato).Indicato(m_dp, m_dp.QcStratoInd(m_dp.PaQc1), False)
                            GeoPalo.AggiungiTestoIdoneita(cIdo, pTmpInt, False)
                        Else
                            pTmpInt.Inserisci("errore", New RelStileTes(Drawing.Color.Red, True, True))
                        End If
                    End If
                End If

                ' The summary paragraph gives the pile type and the soil of the reference stratum,
                ' followed by a second paragraph with the capacity values.
                If c_relpor_ria.Checked Then
                    pTmpInt = New RelEParagrafo(rl)
                    GeoPalo.AggiungiTestoPalo(m_dp.Palo.Tipo, pTmpInt, False)
                    pTmpInt.Inserisci(" ")
                    ' This test checks the stratum object through QcStrato. The introduction
                    ' checks the index through QcStratoInd.
                    If m_dp.PaQc1 >= 0 AndAlso m_dp.QcStrato(m_dp.PaQc1) IsNot Nothing Then
                        GeoPalo.AggiungiTestoTerreno(m_dp.QcStrato(m_dp.PaQc1), pTmpInt, False)
                    Else
                        pTmpInt.Inserisci("errore", New RelStileTes(Drawing.Color.Red))
                    End If
                    ' The capacity is computed here with Nothing in place of the report options,
                    ' before m_dp.Portate is read for the summary values below.
                    If c_relpor_gen.Checked Then
                        m_mqb.CalcolaQb(m_dp, m_oc, Nothing)
                    Else
                        GeoPalo.CalcolaPortata(m_mqb.DatiMetodoQb(QbMetodoSelezionato), m_dp, m_oc, Nothing, Err.PattumieraErroriEsteso)
                    End If
                    pTmpInt = New RelEParagrafo(rl)
                    ' Qbc and QbSDc are read from m_dp.Portate right after the computation above,
                    ' so they match the current all-methods or single-method choice.
                    GeoPalo.AggiungiTestoQb(m_dp.Portate.Qbc, m_dp.Portate.QbSDc, re.UMConvenzioni, pTmpInt, True, True)
                End If

                ' The computation runs again, this time with re, so its detailed steps come after
                ' the introduction and summary paragraphs.
                If c_relpor_gen.Checked Then
                    m_mqb.CalcolaQb(m_dp, m_oc, re)
                Else
                    GeoPalo.CalcolaPortata(m_mqb.DatiMetodoQb(QbMetodoSelezionato), m_dp, m_oc, re, Err.PattumieraErroriEsteso)
                End If
            End If
            Return rl
        End If
    End Function

    ''' <summary>
    ''' Builds the suitability report: one table for each active method, or one for the selected
    ''' method. It returns Nothing when single-method mode has no method selected.
    ''' </summary>
    Private Function CreaRelazioneIdoneita() As RelRelazione
        Dim rl As RelRelazione = Nothing
        Dim errElenco As New ErrAscoltaElenco
        ' When m_dp is Nothing, Calcola is not called and errElenco stays empty, so the report
        ' holds only the red failure line.
        If m_dp Is Nothing OrElse Not m_dp.Calcola(m_oc, errElenco) Then
            rl = New RelRelazione
            Dim ptmp As New RelEParagrafo(rl)
            ptmp.Inserisci("Impossibile eseguire il calcolo.", New RelStileTes(Drawing.Color.Red))
            For ie = 0 To errElenco.Numero - 1
                ptmp = New RelEParagrafo(rl)
                ptmp.Inserisci(errElenco.Errore(ie).Testo, New RelStileTes(Drawing.Color.Red))
            Next
            Return rl
        End If
        ' c_relido_gen switches between tables for all active methods and a table for the selected
        ' method only.
        If c_relido_gen.Checked Then
            rl = New RelRelazione
            Dim qbMets() As Geo.MCalPaloQb = m_mqb.ElencoMetodiAttivi()
            For im = 0 To qbMets.Length - 1
                CreaRelazioneIdoneitaTabella(qbMets(im), rl)
            Next
        Else
            Dim imqb As Geo.MCalPaloQb = QbMetodoSelezionato
            ' Disattiva means no method is selected. rl then stays Nothing and no report is shown.
            If imqb <> Geo.MCalPaloQb.Disattiva Then
                rl = New RelRelazione
                CreaRelazioneIdoneitaTabella(imqb, rl)
            End If
        End If
        Return rl
    End Function

    ''' <summary>
    ''' Appends to rl a suitability table for one method, with columns for five execution modes and
    ''' rows for three ground classes. The values come from GeoPalo.QbIndicato with fixed
    ''' representative classes, so they do not depend on the current pile data.
    ''' </summary>
    Private Sub CreaRelazioneIdoneitaTabella(ByVal mqb As Geo.MCalPaloQb, ByVal rl As RelRelazione)
        Dim cIdo As Geo.MCalIndicazione

        Dim i1 As Integer = -1
        If m_dp IsNot Nothing Then
            i1 = m_dp.PaQc1
            If i1 >= 0 Then i1 = m_dp.QcStratoInd(i1)
        End If

        Dim etb As New RelETabella(rl)

        ' The first row has an empty grey corner cell with RigaSup and RigaSin turned off, then a
        ' grey title cell spanning the five mode columns that holds the method name.
        Dim rtb As New RelTabRiga(etb)
        Dim ctb As New RelTabCella(rtb)
        ctb.StileCrea()
        ctb.Stile.RigaSup = False
        ctb.Stile.RigaSin = False
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb = New RelTabCella(rtb)
        ctb.StileCrea()
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb.IntervalloColonne = 5
        GeoPalo.AggiungiTestoMetodo(GeoPalo.QbNome(mqb), ctb, False)

        ' The second row repeats the empty corner cell and adds one grey header for each execution
        ' mode. The column order here must match the order of the QbIndicato calls in the rows
        ' below.
        rtb = New RelTabRiga(etb)
        ctb = New RelTabCella(rtb)
        ctb.StileCrea()
        ctb.Stile.RigaSup = False
        ctb.Stile.RigaSin = False
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb = New RelTabCella(rtb)
        ctb.StileCrea()
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb.Inserisci("Infisso")
        ctb = New RelTabCella(rtb)
        ctb.StileCrea()
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb.Inserisci("Trivellato")
        ctb = New RelTabCella(rtb)
        ctb.Inserisci("A elica continua")
        ctb.StileCrea()
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb = New RelTabCella(rtb)
        ctb.Inserisci("Micropalo")
        ctb.StileCrea()
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb = New RelTabCella(rtb)
        ctb.StileCrea()
        ctb.Stile.SfoColore = Drawing.Color.LightGray
        ctb.Inserisci("Avvitato")

        ' Medium sand is the representative class for the non-cohesive row, and each cell gives
        ' the suitability for one execution mode.
        rtb = New RelTabRiga(etb)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci("Non coesivo")
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseSabbiaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)

        ' Medium clay is the representative class for the cohesive row.
        rtb = New RelTabRiga(etb)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci("Coesivo")
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Infisso, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Trivellato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.ElicaContinua, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Micropalo, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Avvitato, GeoClasseTerreno.ClasseArgillaMedia)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)

        ' Medium-strength rock is the representative class for the rock row.
        rtb = New RelTabRiga(etb)
        ctb = New RelTabCella(rtb)
        ctb.Inserisci("Roccia")
        ctb = New RelTabCella(rtb)
        ' For rock, QbIndicato is called with a GeoClasseRoccia value instead of a
        ' GeoClasseTerreno value.
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Infisso, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Trivellato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.ElicaContinua, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Micropalo, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)
        ctb = New RelTabCella(rtb)
        cIdo = GeoPalo.QbIndicato(mqb, Geo.ModEsecPalo.Avvitato, GeoClasseRoccia.ClasseRocciaMediaResistenza)
        GeoPalo.AggiungiTestoIdoneita(cIdo, ctb, True)

    End Sub

End Class
