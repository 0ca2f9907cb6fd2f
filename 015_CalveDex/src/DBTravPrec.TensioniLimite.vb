' Builds limit values and captions for a precast beam's serviceability stress and crack diagrams,
' and runs the ultimate checks for bending moment (Mz) and shear (Vy) over the positions indexed 0
' to ve2_nropro-1. ve3_lista_ten_ picks the diagrams for a load case. ve3_esiste_tenslim_ says
' whether a lower (idg 0) or upper (idg 1) limit exists, ve3_valore_tenslim_ returns its value,
' and ve3_diag_titolo_ joins both with the plotted min/max into a caption. For Mz, one core
' routine turns acting and resisting moments into safety ratios and a status code. Overloads feed
' it from case envelopes or from a single diagram, and per-case and per-step wrappers fold the
' statuses. All of this reads shared state: ve2_nropro, the cs2_* case arrays and the nr2_N08_*
' settings.
Imports MideVan
Imports MideVan.UMis
Partial Class DBTravPrec

#Region "Valore massimo / minimo"
    ''' <summary>
    ''' Scans ve2_Sig_Cav over every position for a fixed step, combination and ipos. The scan is
    ''' seeded with position 0, so the loop starts at 1 and needs no sentinel. With no positions
    ''' both outputs are set to 0 instead of reading index 0.
    ''' </summary>
    Friend Sub ve3_minmax_sig_cav(pstep As Integer, tcomb As Integer, _
                                   ipos As Integer, ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0
            dmax = 0
            Exit Sub
        End If
        dmin = ve2_Sig_Cav(pstep, tcomb, 0, ipos)
        dmax = ve2_Sig_Cav(pstep, tcomb, 0, ipos)
        For i = 1 To ve2_nropro - 1
            dmin = Math.Min(dmin, ve2_Sig_Cav(pstep, tcomb, i, ipos))
            dmax = Math.Max(dmax, ve2_Sig_Cav(pstep, tcomb, i, ipos))
        Next
    End Sub
    ''' <summary>
    ''' Folds the per-ipos overload over ipos 0 to 2, giving one envelope for all three slots.
    ''' Example: ipos 0 gives [-5, 3], ipos 1 gives [-2, 4] and ipos 2 gives [-8, 1], so the result
    ''' is dmin -8, dmax 4. The first call seeds dmin and dmax so the Min/Max folds start from real
    ''' values.
    ''' </summary>
    Friend Sub ve3_minmax_sig_cav(ByVal pstep As Integer, ByVal tcomb As Integer, _
                                  ByRef dmin As Double, ByRef dmax As Double)
        If ve2_nropro <= 0 Then
            dmin = 0
            dmax = 0
            Exit Sub
        End If
        ve3_minmax_sig_cav(pstep, tcomb, 0, dmin, dmax)
        Dim dtmp1 As Double, dtmp2 As Double
        For ii = 0 To 2
            ve3_minmax_sig_cav(pstep, tcomb, ii, dtmp1, dtmp2)
            dmin = Math.Min(dmin, dtmp1)
            dmax = Math.Max(dmax, dtmp2)
        Next
    End Sub
#End Region

#Region "Tensioni limite"


    ''' <summary>
    ''' Returns the lower (idg 0) or upper (idg 1) limit for a diagram and case. Compressive limits
    ''' come back negated so they sit on the negative side of the plot. GRsigAmmInfinita, or its
    ''' negation, stands for a side with no limit. Unsupported combinations hit Exit Function, which
    ''' yields the Double default 0, the same as the final Return 0.
    ''' </summary>
    Friend Function ve3_valore_tenslim_(tten As TipoDiagrammaTensione, pstep As Integer, tcas As TipoCaso, idg As Integer) As Double
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 0 Then
                            ' Example: if the read value is 15, the diagram's lower bound becomes
                            ' -15 and the upper side is left unbounded.
                            Return -Pino.nr3_N08_clT_EseRaraComp_Sc_(pstep, 0, 0, 1)
                        ElseIf idg = 1 Then
                            Return GRsigAmmInfinita
                        Else
                            Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 0 Then
                            Return -Pino.nr3_N08_clT_EseQPComp_Sc_(pstep, 0, 0)
                        ElseIf idg = 1 Then
                            Return GRsigAmmInfinita
                        Else
                            Exit Function
                        End If
                    Case Else
                        Exit Function
                End Select
            Case TipoDiagrammaTensione.TensFeCavi
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 0 Then
                            Return -GRsigAmmInfinita
                        ElseIf idg = 1 Then
                            ' The cable upper limit depends on the step kind: TempoInfinito steps
                            ' use the nr3_N08_cav_sRa_ value, every other step uses
                            ' nr3_N08_cav_ssi_(0, -1).
                            If (sp2_tipo(pstep) = TipoStep.TempoInfinito) Then
                                Return Pino.nr3_N08_cav_sRa_(0)
                            Else
                                Return Pino.nr3_N08_cav_ssi_(0, -1)
                            End If
                        Else
                            Exit Function
                        End If
                    Case Else
                        Exit Function
                End Select
            Case TipoDiagrammaTensione.TensClsGetto
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 0 Then
                            ' Unlike the beam concrete branch above, the cast-in-place limits take
                            ' no pstep, so they are the same for every step.
                            Return -Pino.nr3_N08_clG_EseRaraComp_Sc_(0, 0)
                        ElseIf idg = 1 Then
                            Return GRsigAmmInfinita
                        Else
                            Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 0 Then
                            Return -Pino.nr3_N08_clG_EseQPComp_Sc_(0, 0)
                        ElseIf idg = 1 Then
                            Return GRsigAmmInfinita
                        Else
                            Exit Function
                        End If
                    Case Else
                        Exit Function
                End Select
            Case TipoDiagrammaTensione.FessTenClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 0 Then
                            Return -GRsigAmmInfinita
                        ElseIf idg = 1 Then
                            ' A tensile limit applies only when parzializzazione(0) is 0. Any
                            ' other value leaves the upper side unbounded.
                            If nr2_N08_parzializzazione(0) = 0 Then
                                Return Pino.nr3_N08_clT_fesRareTraz_Sc_(pstep, 0)
                            Else
                                Return GRsigAmmInfinita
                            End If
                        Else
                            Exit Function
                        End If
                    Case TipoCaso.Frequente
                        If idg = 0 Then
                            Return -GRsigAmmInfinita
                        ElseIf idg = 1 Then
                            ' The branches for parzializzazione 1 and 0 return the same thing, so
                            ' only the environment decides. A value other than 0 or 1 matches
                            ' neither branch and falls through to Return 0.
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive Then
                                    Return Pino.nr3_N08_clT_fesFreqTraz_Sc_(pstep, 0)
                                Else
                                    Return GRsigAmmInfinita
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive Then
                                    Return Pino.nr3_N08_clT_fesFreqTraz_Sc_(pstep, 0)
                                Else
                                    Return GRsigAmmInfinita
                                End If
                            End If
                        Else
                            Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 0 Then
                            Return -GRsigAmmInfinita
                        ElseIf idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive _
                                OrElse nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive Then
                                    ' The quasi-permanent tensile limit is read without pstep,
                                    ' unlike the rare and frequent ones.
                                    Return Pino.nr3_N08_clT_fesQpTraz_Sc_(0)
                                Else
                                    Return GRsigAmmInfinita
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive _
                                OrElse nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive Then
                                    Return Pino.nr3_N08_clT_fesQpTraz_Sc_(0)
                                Else
                                    Return GRsigAmmInfinita
                                End If
                            End If
                        Else
                            Exit Function
                        End If
                End Select
            Case TipoDiagrammaTensione.FessApeClsTrave
                Select Case tcas
                    Case TipoCaso.Frequente
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive OrElse _
                                   nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    ' The crack width is scaled by 0.1 here, and ve3_diag_titolo_
                                    ' multiplies by 10 again for display. Example: wd 2 is
                                    ' returned as 0.2 and printed as "2.0".
                                    Return (Pino.nr3_N08_fes_Freq_wd_(0) * 0.1) 'in mm
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive OrElse _
                                  nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return (Pino.nr3_N08_fes_Freq_wd_(0) * 0.1) 'in mm
                                End If
                            End If
                            ' Reached for environments other than aggressive or ordinarie, and for
                            ' parzializzazione values other than 0 and 1. The large constant
                            ' stands in for the missing limit.
                            Return 999999

                        Else : Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return (Pino.nr3_N08_fes_QP_wd_(0) * 0.1) 'in mm

                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return (Pino.nr3_N08_fes_QP_wd_(0) * 0.1) 'in mm
                                End If
                            End If
                            ' Same fallback as the frequent case, but here only the ordinarie
                            ' environment gets a real crack-width limit.
                            Return 999999
                        Else : Exit Function
                        End If
                    Case Else
                        Exit Function
                End Select
            Case Else
                Exit Function
        End Select
        ' Reached when an inner Select matches nothing. Example: FessTenClsTrave with a case other
        ' than Rara, Frequente or Quasi_Permanente, since that inner Select has no Case Else.
        Return 0
    End Function

    ''' <summary>
    ''' Mirrors the branch tree of ve3_valore_tenslim_. It is True exactly where that function reads
    ''' a real limit from Pino, and False wherever it would return the infinite bound, the 999999
    ''' fallback or the default 0. Callers use it to leave those placeholder bounds out of captions.
    ''' Exit Function here returns the Boolean default False.
    ''' </summary>
    Friend Function ve3_esiste_tenslim_(tten As TipoDiagrammaTensione, tcas As TipoCaso, idg As Integer) As Boolean
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 0 Then
                            Return True
                        Else
                            Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 0 Then
                            Return True
                        Else
                            Exit Function
                        End If
                End Select
            Case TipoDiagrammaTensione.TensFeCavi
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 1 Then
                            Return True
                        Else
                            Exit Function
                        End If
                End Select
            Case TipoDiagrammaTensione.TensClsGetto
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 0 Then
                            Return True
                        Else
                            Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 0 Then
                            Return True
                        Else
                            Exit Function
                        End If
                End Select
            Case TipoDiagrammaTensione.FessTenClsTrave
                Select Case tcas
                    Case TipoCaso.Rara
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 0 Then
                                Return True
                            End If
                        Else : Exit Function
                        End If
                    Case TipoCaso.Frequente
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive Then
                                    Return True
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive Then
                                    Return True
                                End If
                            End If
                        Else : Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive _
                                OrElse nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive Then
                                    Return True
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.molto_aggressive _
                                OrElse nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive Then
                                    Return True
                                End If
                            End If
                        Else : Exit Function
                        End If
                End Select
            Case TipoDiagrammaTensione.FessApeClsTrave
                Select Case tcas
                    Case TipoCaso.Frequente
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive OrElse _
                                   nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return True
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.aggressive OrElse _
                                  nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return True
                                End If
                            End If
                        Else : Exit Function
                        End If
                    Case TipoCaso.Quasi_Permanente
                        If idg = 1 Then
                            If nr2_N08_parzializzazione(0) = 1 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return True
                                End If
                            ElseIf nr2_N08_parzializzazione(0) = 0 Then
                                If nr2_N08_ambiente(0) = TipoAmbiente_N08.ordinarie Then
                                    Return True
                                End If
                            End If
                        Else : Exit Function
                        End If
                    Case Else
                        Exit Function
                End Select
            Case Else
                Return False
        End Select
        ' Reached when the inner Select matches nothing, such as TensFeCavi with a case other than
        ' Rara.
        Return False
    End Function

    Friend Function ve3_lista_res_(pcas As Integer) As TipoSollecitazione()
        ' Only SLU cases have ultimate checks. Any other case gets an empty array, and SLU cases
        ' always list MomZ then TagY.
        If cs2_tipo(pcas) <> TipoCaso.SLU Then Return {}
        Dim lista As New List(Of TipoSollecitazione)
        lista.Add(TipoSollecitazione.MomZ)
        lista.Add(TipoSollecitazione.TagY)
        Return lista.ToArray
    End Function

#End Region

    ''' <summary>
    ''' Only rare combinations include the cable stress diagram. For Frequente the beam and
    ''' cast-in-place stress diagrams are listed even though ve3_esiste_tenslim_ reports no limits
    ''' for them, so their captions carry only min and max.
    ''' </summary>
    Friend Function ve3_lista_ten_(tcas As TipoCaso) As TipoDiagrammaTensione()
        Select Case tcas
            Case TipoCaso.Rara
                Return {TipoDiagrammaTensione.TensClsTrave, TipoDiagrammaTensione.TensClsGetto, _
                        TipoDiagrammaTensione.TensFeCavi, TipoDiagrammaTensione.FessTenClsTrave, _
                        TipoDiagrammaTensione.FessApeClsTrave}
            Case TipoCaso.Frequente
                Return {TipoDiagrammaTensione.TensClsTrave, TipoDiagrammaTensione.TensClsGetto, _
                        TipoDiagrammaTensione.FessTenClsTrave, TipoDiagrammaTensione.FessApeClsTrave}
            Case TipoCaso.Quasi_Permanente
                Return {TipoDiagrammaTensione.TensClsTrave, TipoDiagrammaTensione.TensClsGetto, _
                        TipoDiagrammaTensione.FessTenClsTrave, TipoDiagrammaTensione.FessApeClsTrave}
            Case Else
                Return {}
        End Select
    End Function

    ''' <summary>
    ''' Only the cast-in-place diagram can be switched off: it is hidden on steps where
    ''' co3_presente_(pstep, False) is False. Every other diagram type is active on every step.
    ''' </summary>
    Friend Function ve3_attiva_ten_step_(pstep As Integer, tten As TipoDiagrammaTensione) As Boolean
        If tten = TipoDiagrammaTensione.TensClsGetto AndAlso co3_presente_(pstep, False) = False Then _
            Return False
        Return True
    End Function

    ''' <summary>
    ''' Maps a serviceability case to combination index 0, 1 or 2, and anything else to -1.
    ''' </summary>
    Friend Function ve3_tipocomb_caso_(ByVal tcas As TipoCaso) As Integer
        Select Case tcas
            Case TipoCaso.Rara : Return 0
            Case TipoCaso.Frequente : Return 1
            Case TipoCaso.Quasi_Permanente : Return 2
            Case Else : Return -1
        End Select
    End Function

    ''' <summary>
    ''' An unlisted diagram type leaves the initial empty string, so callers get "" rather than an
    ''' error.
    ''' </summary>
    Friend Function ve3_diag_titolo_(tten As TipoDiagrammaTensione, abbr As Boolean) As String
        Dim tit As String = String.Empty
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                If abbr Then tit = "Scls" Else tit = "Tensione cls trave"
            Case TipoDiagrammaTensione.TensFeCavi
                If abbr Then tit = "Scav" Else tit = "Tensione cavi"
            Case TipoDiagrammaTensione.TensClsGetto
                If abbr Then tit = "Sget" Else tit = "Tensione cls getto in opera"
            Case TipoDiagrammaTensione.FessTenClsTrave
                If abbr Then tit = "Ften" Else tit = "Fessurazione (tensione cls trave)"
            Case TipoDiagrammaTensione.FessApeClsTrave
                If abbr Then tit = "Fape" Else tit = "Fessurazione (apertura fessure trave)"
        End Select
        Return tit
    End Function

    ''' <summary>
    ''' Builds a caption such as "Scls &lt;unit&gt;: min=a (l0) max=b (l1)". l0 and l1 are added
    ''' only where ve3_esiste_tenslim_ confirms a lower or upper limit. The lower limit sits next to
    ''' min and the upper next to max. An unlisted diagram type returns an empty string before any
    ''' limit is looked up.
    ''' </summary>
    Friend Function ve3_diag_titolo_(tten As TipoDiagrammaTensione, pstep As Integer, tcas As TipoCaso, abbr As Boolean, amin As Double, amax As Double) As String
        Dim tit As String
        Dim smin As String
        Dim smax As String
        If tten = TipoDiagrammaTensione.FessApeClsTrave Then
            ' Crack widths are multiplied by 10, undoing the 0.1 applied by ve3_valore_tenslim_,
            ' and shown with two decimals. Stresses go through the unit system's formatter
            ' instead.
            smin = String.Format("{0:N2}", 10 * amin)
            smax = String.Format("{0:N2}", 10 * amax)
        Else
            smin = g_dp.UnitaMisura.TestoNumero(amin, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTestoNumero.Predefinito)
            smax = g_dp.UnitaMisura.TestoNumero(amax, UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTestoNumero.Predefinito)
        End If

        Select Case tten

            Case TipoDiagrammaTensione.TensClsTrave
                If abbr Then tit = "Scls" Else tit = "Tensione cls trave"
            Case TipoDiagrammaTensione.TensFeCavi
                If abbr Then tit = "Scav" Else tit = "Tensione cavi"
            Case TipoDiagrammaTensione.TensClsGetto
                If abbr Then tit = "Sget" Else tit = "Tensione cls getto in opera"
            Case TipoDiagrammaTensione.FessTenClsTrave
                If abbr Then tit = "Ften" Else tit = "Fessurazione (tensione cls trave)"
            Case TipoDiagrammaTensione.FessApeClsTrave
                If abbr Then tit = "Fape" Else tit = "Fessurazione (apertura fessure trave)"
            Case Else
                Return String.Empty

        End Select
        Dim slim1 As String = String.Empty, slim2 As String = String.Empty
        ' FessApeClsTrave never has an idg 0 limit, so its captions can only show a limit beside
        ' max.
        If ve3_esiste_tenslim_(tten, tcas, 0) Then
            If tten = TipoDiagrammaTensione.FessApeClsTrave Then
                slim1 = String.Format("{0:N1}", 10 * ve3_valore_tenslim_(tten, pstep, tcas, 0))
            Else
                slim1 = g_dp.UnitaMisura.TestoNumero(ve3_valore_tenslim_(tten, pstep, tcas, 0), UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTestoNumero.Predefinito)
            End If
        End If
        If ve3_esiste_tenslim_(tten, tcas, 1) Then
            If tten = TipoDiagrammaTensione.FessApeClsTrave Then
                slim2 = String.Format("{0:N1}", 10 * ve3_valore_tenslim_(tten, pstep, tcas, 1))
            Else
                slim2 = g_dp.UnitaMisura.TestoNumero(ve3_valore_tenslim_(tten, pstep, tcas, 1), UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTestoNumero.Predefinito)
            End If
        End If

        Dim tsim As String
        ' Crack widths are labelled in millimetres. Stresses use the unit symbol from the current
        ' unit settings, so both the numbers and the label follow the same convention.
        If tten = TipoDiagrammaTensione.FessApeClsTrave Then tsim = "[mm]" Else tsim = g_dp.UnitaMisura.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, UMis.OpzTestoSimbolo.Predefinito)
        If slim1.Length > 0 AndAlso slim2.Length > 0 Then
            Return String.Format("{0} {1}: min={2} ({3}) max={4} ({5})", _
                                 tit, tsim, smin, slim1, smax, slim2)
        ElseIf slim1.Length > 0 Then
            Return String.Format("{0} {1}: min={2}({3}) max={4}", _
                                     tit, tsim, smin, slim1, smax)
        ElseIf slim2.Length > 0 Then
            Return String.Format("{0} {1}: min={2} max={3}({4})", _
                                tit, tsim, smin, smax, slim2)
        Else
            Return String.Format("{0} {1}: min={2} max={3}", tit, tsim, smin, smax)
        End If
    End Function

#Region "Verifiche ultime (formulario)"
    ''' <summary>
    ''' Checks one case, diagram and position. It returns True only when the chosen check reports
    ''' status 0. A NaN input (-1) or any failing status gives False, as does a resultant other than
    ''' MomZ or TagY.
    ''' </summary>
    Friend Function ve3_verifica_soll_ok_(tsol As TipoSollecitazione, pcas As Integer, pdia As Integer, ppro As Integer) As Boolean
        Dim rsneg As Double, rspos As Double

        Select Case tsol
            Case TipoSollecitazione.MomZ
                Dim fmn As Integer
                Dim msl As Double, slm As Double, srp As Double
                ' The three Integer arguments select the diagram overload of ve3_verifica_mz_
                ' rather than the envelope overload. Only its status is used, and the moments are
                ' discarded.
                fmn = ve3_verifica_mz_(pcas, pdia, ppro, msl, slm, srp, rsneg, rspos)
                If fmn <> 0 Then Return False Else Return True
            Case TipoSollecitazione.TagY
                Dim fmn As Integer
                Dim slm As Double, srp As Double
                Dim vsmin As Double, vsmax As Double, vrd As Double
                'richiede parametri in più per definire la funzione in modo corrispondente a quella usata nel grafico
                fmn = ve3_verific1_vy_(pcas, pdia, ppro, vsmin, vsmax, rsneg, rspos, slm, srp, vrd)
                If fmn <> 0 Then Return False Else Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' True when at least one SLU case on the step has a nonzero resultant of the requested kind at
    ''' some position. With no positions it is always False.
    ''' </summary>
    Friend Function ve3_verifica_soll_eseguita_(tsol As TipoSollecitazione, pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        Select Case tsol
            Case TipoSollecitazione.MomZ
                For i = 0 To cs2_numero - 1
                    If cs2_pstep(i) = pstep AndAlso cs2_tipo(i) = TipoCaso.SLU Then
                        If ve3_verifica_mz_eseguita_(i) = True Then Return True
                    End If
                Next
                Return False
            Case TipoSollecitazione.TagY
                For i = 0 To cs2_numero - 1
                    If cs2_pstep(i) = pstep AndAlso cs2_tipo(i) = TipoCaso.SLU Then
                        If ve3_verifica_vy_eseguita_(i) = True Then Return True
                    End If
                Next
                Return False
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The step passes when every SLU case of the step that actually carries the resultant passes.
    ''' Cases without values are skipped, so a step with no such case returns True, while a step
    ''' with no positions returns False.
    ''' </summary>
    Friend Function ve3_verifica_soll_ok_(tsol As TipoSollecitazione, pstep As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        Select Case tsol
            Case TipoSollecitazione.MomZ
                For i = 0 To cs2_numero - 1
                    If cs2_pstep(i) = pstep AndAlso cs2_tipo(i) = TipoCaso.SLU Then
                        If ve3_verifica_mz_eseguita_(i) = False Then Continue For
                        If ve3_verifica_mz_ok_(i) = False Then Return False
                    End If
                Next
                Return True
            Case TipoSollecitazione.TagY
                For i = 0 To cs2_numero - 1
                    If cs2_pstep(i) = pstep AndAlso cs2_tipo(i) = TipoCaso.SLU Then
                        If ve3_verifica_vy_eseguita_(i) = False Then Continue For
                        If ve3_verifica_vy_ok_(i) = False Then Return False
                    End If
                Next
                Return True
            Case Else
                Return False
        End Select
    End Function

#Region "Verifica momento (Mz)"
    ''' <summary>
    ''' Status codes: 0 both sides pass, 1 negative side fails, 2 positive side fails, 3 both fail,
    ''' -1 any input is NaN. Each ratio is resisting over acting moment, and a side with no acting
    ''' moment keeps +Infinity. Example: msmin -200 and mrmin -500 give rsus_neg 2.5. msmax 300 and
    ''' mrmax 250 give rsus_pos about 0.83, which is below 1, so the status is 2.
    ''' </summary>
    Friend Function ve3_verifica_mz_(ByVal msmin As Double, ByVal msmax As Double, _
                                     ByVal mrmin As Double, ByVal mrmax As Double, _
                                     ByRef rsus_neg As Double, ByRef rsus_pos As Double) As Integer
        If Double.IsNaN(msmin) OrElse Double.IsNaN(msmax) OrElse _
           Double.IsNaN(mrmin) OrElse Double.IsNaN(mrmax) Then Return -1
        '---
        'sol:Mz, SU
        'Intervallo 1 (punto con ζ=1 e e NO)
        rsus_neg = System.Double.PositiveInfinity
        ' Double.Epsilon is the smallest positive Double, so this tests for any strictly negative
        ' moment. If the resisting minimum is not negative, the ratio becomes 0 and the side
        ' fails.
        If msmin < -Double.Epsilon Then
            If mrmin < -Double.Epsilon Then
                rsus_neg = mrmin / msmin
            Else
                rsus_neg = 0
            End If
        End If
        'Intervallo 2 (punto con ζ=1 e e PO)
        rsus_pos = System.Double.PositiveInfinity
        If msmax > Double.Epsilon Then
            If mrmax > Double.Epsilon Then
                rsus_pos = mrmax / msmax
            Else
                rsus_pos = 0
            End If
        End If
        '---
        If rsus_neg < 1 AndAlso rsus_pos < 1 Then
            Return 3
        ElseIf rsus_pos < 1 Then
            Return 2
        ElseIf rsus_neg < 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Envelope overload. It takes the MomZ minimum and maximum of case pcas at position ppro from
    ''' so3_minmax_caso_aut, discarding the two index outputs. Resisting moments come from
    ''' ve2_Mz_Res for the case's own step, with slot 0 the negative capacity and slot 1 the
    ''' positive.
    ''' </summary>
    Friend Function ve3_verifica_mz_(pcas As Integer, ppro As Integer, _
                                     ByRef msmin As Double, ByRef msmax As Double, _
                                     ByRef mrmin As Double, ByRef mrmax As Double, _
                                     ByRef rsus_neg As Double, ByRef rsus_pos As Double) As Integer
        Dim nn1 As Integer, nn2 As Integer
        so3_minmax_caso_aut(pcas, TipoSollecitazione.MomZ, ve2_progre(ppro), ve2_prodov(ppro), msmin, msmax, nn2, nn1)

        mrmin = ve2_Mz_Res(cs2_pstep(pcas), ppro, 0)
        mrmax = ve2_Mz_Res(cs2_pstep(pcas), ppro, 1)
        Return ve3_verifica_mz_(msmin, msmax, mrmin, mrmax, rsus_neg, rsus_pos)
    End Function
    ''' <summary>
    ''' Diagram overload. It reads a single moment from diagram pdia and passes it as both minimum
    ''' and maximum. Only the side matching its sign is tested, because the other side keeps an
    ''' infinite ratio. Example: msol -120 checks only rsus_neg.
    ''' </summary>
    Friend Function ve3_verifica_mz_(pcas As Integer, pdia As Integer, ppro As Integer, _
                                     ByRef msol As Double, _
                                     ByRef mrmin As Double, ByRef mrmax As Double, _
                                     ByRef rsus_neg As Double, ByRef rsus_pos As Double) As Integer


        Dim xsol(5) As Double
        Pino.so3_SollecAProgrData(pdia, ve2_progre(ppro), ve2_prodov(ppro), xsol)
        ' Slot 5 of the six-value array is taken as the Mz moment.
        msol = xsol(5)
        mrmin = ve2_Mz_Res(cs2_pstep(pcas), ppro, 0)
        mrmax = ve2_Mz_Res(cs2_pstep(pcas), ppro, 1)

        Return ve3_verifica_mz_(msol, msol, mrmin, mrmax, rsus_neg, rsus_pos)
    End Function

    ''' <summary>
    ''' The case counts as checked when any position has an acting moment above NULLO_generico in
    ''' absolute value, so near-zero envelopes are treated as absent.
    ''' </summary>
    Friend Function ve3_verifica_mz_eseguita_(ByVal pcas As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        For ip = 0 To ve2_nropro - 1
            Dim msmin As Double, msmax As Double
            Dim imin As Integer, imax As Integer
            so3_minmax_caso_aut(pcas, TipoSollecitazione.MomZ, ve2_progre(ip), ve2_prodov(ip), msmin, msmax, imin, imax)

            If Math.Abs(msmin) > NULLO_generico OrElse Math.Abs(msmax) > NULLO_generico Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Every position must return status 0. Any other status, including -1 for NaN, returns False.
    ''' The -2 branch leaves through Exit Function, which also yields False.
    ''' </summary>
    Friend Function ve3_verifica_mz_ok_(ByVal pcas As Integer) As Boolean
        If ve2_nropro <= 0 Then Return False
        For ip = 0 To ve2_nropro - 1
            Dim msmin As Double, msmax As Double
            Dim mrmin As Double, mrmax As Double
            Dim rsneg As Double, rspos As Double
            Select Case ve3_verifica_mz_(pcas, ip, msmin, msmax, mrmin, mrmax, rsneg, rspos)
                Case -2 : Exit Function
                Case 0 : Continue For
                Case Else : Return False
            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' Picks the positions worth reporting for case pcas and returns them as parallel arrays,
    ''' prog(k) tagged abbr(k), plus a legend. (1) marks each position whose status is nonzero. (2)
    ''' to (5) mark extreme acting and resisting moments, and (6) and (7) mark the smallest safety
    ''' ratios. Positions are passed to ve3_prorel_aggiungi with their tag.
    ''' </summary>
    Friend Sub ve3_prorel_mz(pcas As Integer, ByRef prog() As Integer, ByRef abbr() As String, ByRef desc As String)
        Dim flgret As Boolean = False
        Dim lelprog As New List(Of Integer)
        Dim lelabbr As New List(Of String)
        Dim flgisesn As Boolean = False
        Dim flgisesp As Boolean = False
        Dim flgisemn As Boolean = False
        Dim flgisemp As Boolean = False
        Dim flgiserocn As Boolean = False
        Dim flgiserocp As Boolean = False
        Dim flgiserpr As Boolean = False

        Dim sctr1 As Double, sctr2 As Double, sctr3 As Double, sctr4 As Double
        Dim sctr7 As Double, sctr8 As Double
        Dim idxr1 As Integer, idxr2 As Integer, idxr3 As Integer, idxr4 As Integer
        Dim idxr7 As Integer, idxr8 As Integer
        ' -1 means no candidate yet, so the first position with a valid result seeds every
        ' extreme. The sctr values are compared only after that seed.
        idxr1 = -1 : idxr2 = -1 : idxr3 = -1 : idxr4 = -1
        idxr7 = -1 : idxr8 = -1

        'progressive di interesse
        For ip = 0 To ve2_nropro - 1
            Dim msmin As Double, msmax As Double
            Dim mrmin As Double, mrmax As Double, rsus_neg As Double, rsus_pos As Double
            Dim stts As Integer = ve3_verifica_mz_(pcas, ip, msmin, msmax, _
                                                     mrmin, mrmax, rsus_neg, rsus_pos)
            If stts <> 0 Then
                lelprog.Add(ip) : lelabbr.Add("(1)")
                flgret = True
            End If
            ' Positions with a NaN result are reported as (1) but kept out of the extremes, so no
            ' extreme can become NaN.
            If stts < 0 Then Continue For
            'progressive estremi sp e sn
            If (idxr1 < 0) OrElse (msmin < sctr1) Then idxr1 = ip : sctr1 = msmin
            If (idxr2 < 0) OrElse (msmax > sctr2) Then idxr2 = ip : sctr2 = msmax
            If (idxr3 < 0) OrElse (mrmin < sctr3) Then idxr3 = ip : sctr3 = mrmin
            If (idxr4 < 0) OrElse (mrmax > sctr4) Then idxr4 = ip : sctr4 = mrmax
            If (idxr7 < 0) OrElse (rsus_neg < sctr7) Then idxr7 = ip : sctr7 = rsus_neg
            ' Sides without an acting moment carry +Infinity, so the minimum lands on the most
            ' critical finite ratio. Example: ratios 2.5, 0.8 and Infinity select the 0.8
            ' position. The (6) and (7) entries are passed on even if their index is still -1.
            If (idxr8 < 0) OrElse (rsus_pos < sctr8) Then idxr8 = ip : sctr8 = rsus_pos
        Next
        'progressive momento negativo agente massimo
        If sctr1 < 0 Then ve3_prorel_aggiungi(lelprog, lelabbr, idxr1, "(2)") : flgisemn = True
        'progressive momento positivo agente massimo
        If sctr2 > 0 Then ve3_prorel_aggiungi(lelprog, lelabbr, idxr2, "(3)") : flgisemp = True
        'progressive momento negativo resistente massimo
        If sctr3 < 0 Then ve3_prorel_aggiungi(lelprog, lelabbr, idxr3, "(4)") : flgiserocn = True
        'progressive momento positivo resistente massimo
        If sctr4 > 0 Then ve3_prorel_aggiungi(lelprog, lelabbr, idxr4, "(5)") : flgiserocp = True
        'progressive rapporto minimo momento negativo
        ve3_prorel_aggiungi(lelprog, lelabbr, idxr7, "(6)") : flgiserpr = True
        'progressive rapporto minimo momento positivo
        ve3_prorel_aggiungi(lelprog, lelabbr, idxr8, "(7)") : flgiserpr = True

        ' The two arrays are built in step from the same Add calls, so index k of prog and abbr
        ' always belong together.
        prog = lelprog.ToArray : abbr = lelabbr.ToArray
        'descrizione
        Dim sbs As New System.Text.StringBuilder
        ' The legend lists only the tags actually used, except (6) and (7).
        If flgret Then sbs.Append("(1) = Verifica non superata, ")
        If flgisemn Then sbs.Append("(2) = Massimo momento agente negativo, ")
        If flgisemp Then sbs.Append("(3) = Massimo momento agente positivo, ")
        If flgiserocn Then sbs.Append("(4) = Massimo momento resistente negativo, ")
        If flgiserocp Then sbs.Append("(5) = Massimo momento resistente positivo, ")
        ' flgiserpr is set unconditionally above, so the (6) and (7) legend lines always appear.
        If flgiserpr Then
            sbs.Append("(6) = Minimo rapporto fra momento negativo resistente e sollecitante, ")
            sbs.Append("(7) = Minimo rapporto fra momento positivo resistente e sollecitante, ")
        End If
        ' Strips the trailing ", " left by the last appended item. An empty builder is left
        ' untouched.
        If sbs.Length > 1 AndAlso sbs(sbs.Length - 2) = ","c AndAlso _
            sbs(sbs.Length - 1) = " "c Then
            sbs.Remove(sbs.Length - 2, 2)
        End If
        desc = sbs.ToString
    End Sub
#End Region

#Region "Verifica tagliante (Vy)"
    ''' <summary>
    ''' Controllo del tagliante 
    ''' </summary>
    ''' <param name="vsmin">tagliante sollecitante minimo</param>
    ''' <param name="vsmax">tagliante sollecitante massimo</param>
    ''' <param name="vrdSS">ss</param>
    ''' <param name="vrdCS">cs</param>
    ''' <param name="vrdSP">sp</param>
    ''' <param name="vrdIN">in</param>
    ''' <param name="controllainterfaccia" >se 1 prendo in considerazione anche l'interfaccia</param>
    Friend Function ve3_verific0_vy_(vsmin As Double, vsmax As Double, _
                                     vrdSS As Double, vrdCS As Double, vrdSP As Double, _
                                     ByRef rsus_neg As Double, ByRef rsus_pos As Double, _
                                     ByVal controllainterfaccia As Integer, ByVal vrdIN As Double) As Integer
        ' The check for NaN includes vrdIN only when the interface is taken into account.
        If Double.IsNaN(vsmin) OrElse Double.IsNaN(vsmax) OrElse Double.IsNaN(vrdSS) OrElse Double.IsNaN(vrdCS) OrElse _
           Double.IsNaN(vrdSP) OrElse (controllainterfaccia = 1 AndAlso Double.IsNaN(vrdIN)) Then Return -1

        '---
        'sol:Vy, SU
        'Intervallo 1 (punto con ζ=1 e e NO)
        Dim vrd As Double = Math.Max(Math.Max(vrdSP, vrdSS), vrdCS)
        'prendo in considerazione interfaccia
        If controllainterfaccia = 1 Then
            ' With the interface active, the resistance is the largest of the three values, capped
            ' by the interface value. Example: SS 80, CS 120, SP 100 and IN 90 give max 120, then
            ' min 90.
            vrd = Math.Min(vrd, vrdIN)
        End If

        rsus_neg = System.Double.PositiveInfinity
        ' Dividing by the negative vsmin makes the ratio positive. Example: vsmin -60 with vrd 90
        ' gives rsus_neg 1.5. A non-positive vrd gives 0, meaning the side fails.
        If vsmin < -Double.Epsilon Then
            If vrd > Double.Epsilon Then
                rsus_neg = -vrd / vsmin
            Else
                rsus_neg = 0
            End If
        End If
        'Intervallo 2 (punto con ζ=1 e e PO)
        rsus_pos = System.Double.PositiveInfinity
        ' Symmetric to the negative side: vsmax 120 with vrd 90 gives rsus_pos 0.75.
        If vsmax > Double.Epsilon Then
            If vrd > Double.Epsilon Then
                rsus_pos = vrd / vsmax
            Else
                rsus_pos = 0
            End If
        End If
        '---

        If vsmin < -vrd OrElse vsmax > vrd Then
            ' The status compares the shear directly with ±vrd rather than using the ratios.
            ' Unlike the moment check, it returns 1 for a failure on either side. Example: vsmax
            ' 100 against vrd 90 gives 1.
            Return 1
        Else
            Return 0
        End If
    End Function
#End Region
#End Region
End Class
