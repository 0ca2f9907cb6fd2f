' Runs the soil-characterisation calculation for the model. EseguiCalcolo prepares the results and
' the vertical sounding data, starts one parallel task per pair of stratum and SPT or CPT test,
' waits for them, and then writes Dr, Fi, Su and Vs into each stratum's soil record. The
' AnalisiPrevista and MetodoAttivo overloads are read-only checks over m_d's per-stratum
' interpretation settings. A parameter or correlation counts only when its switch is on and it has
' active methods; MetodoAttivo also needs some test with data in the stratum's depth range.
' ValoreFinaleCpt merges the per-test CPT cells in m_r into one value per stratum. The state m_d,
' m_o and m_r is shared and is handed to the base class through the overridden properties.
Imports MideVan.Geo
Imports MideVan.Gf
Imports MideVan.Fs
Imports MideVan.Nt
Imports MideVan.ProGeo.Net

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

    '========================================================
    '== Campi di base
    '--------------------------------------------------------
    '--------------------------------------------------------
    Private Function ValoreFinaleCpt(par As Geo.Parametro, istr As Integer, _
                                     ByRef vk05 As Double, ByRef vk95 As Double, _
                                     ByRef vmed As Double) As Boolean
        ' All three outputs are zeroed first, so on every False return the caller gets 0, 0 and 0.
        vk05 = 0
        vk95 = 0
        vmed = 0
        Dim v05 As Double
        Dim v95 As Double
        Dim vm As Double
        ' With no CPT tests there is nothing to combine; this check also keeps the later division
        ' by CptNumero from dividing by zero.
        If (m_d.CptNumero <= 0) Then Return False
        ' Only this stratum's CPT settings for par are checked here.
        If (Not AnalisiPrevistaCpt(par, istr)) Then Return False
        '
        For i As Integer = 0 To m_d.CptNumero - 1
            ' Result cell (istr, i), filled by the parallel tasks, gives the 5% and 95%
            ' characteristic values and the arithmetic mean, using the correlation choice from the
            ' options.
            v05 = m_r.IntCpt(istr, i).Caratteristico05(par, m_d.IntOpzCalcolo.SceltaCorrelazione)
            v95 = m_r.IntCpt(istr, i).Caratteristico95(par, m_d.IntOpzCalcolo.SceltaCorrelazione)
            vm = m_r.IntCpt(istr, i).MediaAritmetica(par, m_d.IntOpzCalcolo.SceltaCorrelazione)
            ' Medio sums the values for a later average. If SceltaProva is neither Medio nor
            ' PiuSevero, the loop leaves all three outputs at 0 and the function still returns
            ' True.
            If m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.Medio Then
                vk05 = vk05 + v05
                vk95 = vk95 + v95
                vmed = vmed + vm
            ElseIf m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.PiuSevero Then
                ' The first test seeds the running values, so PiuSevero needs no sentinel starting
                ' value.
                If (i = 0) Then
                    vk05 = v05
                    vk95 = v95
                    vmed = vm
                Else
                    ' Most severe means the lowest 5% value and mean but the highest 95% value.
                    ' With v05 of 30, 32 and 28 and v95 of 40, 38 and 42, PiuSevero gives 28 and
                    ' 42, while Medio gives 30 and 40.
                    vk05 = Math.Min(v05, vk05)
                    vk95 = Math.Max(v95, vk95)
                    vmed = Math.Min(vm, vmed)
                End If
            End If
        Next
        ' Sums become averages over the total CPT count, so each test weighs equally.
        If m_d.IntOpzCalcolo.SceltaProva = GeoInterpretazione.MetodoSceltaValore.Medio Then
            vk05 = vk05 / m_d.CptNumero
            vk95 = vk95 / m_d.CptNumero
            vmed = vmed / m_d.CptNumero
        End If
        Return True
    End Function
    '
    Private Function AnalisiPrevista(par As Geo.Parametro) As Boolean
        ' True if any stratum plans par through SPT; the CPT scan runs only when no SPT one is
        ' found.
        If (Me.AnalisiPrevistaSpt(par)) Then Return True
        If (Me.AnalisiPrevistaCpt(par)) Then Return True
        Return False
    End Function
    '
    Private Function AnalisiPrevista(par As Geo.Parametro, istr As Integer) As Boolean
        ' Same rule, restricted to stratum istr.
        If (Me.AnalisiPrevistaSpt(par, istr)) Then Return True
        If (Me.AnalisiPrevistaCpt(par, istr)) Then Return True
        Return False
    End Function
    '
    Private Function AnalisiPrevistaSpt(par As Geo.Parametro) As Boolean
        ' Scans strata in order and stops at the first one with the parameter planned; with no
        ' strata it returns False.
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (Me.AnalisiPrevistaSpt(par, istr)) Then Return True
        Next
        Return False
    End Function
    '
    Private Function AnalisiPrevistaSpt(par As Geo.Parametro, istr As Integer) As Boolean
        ' Both the parameter switch and at least one active method are needed; any parameter other
        ' than Dr, Fi, Su or Vs falls through to False.
        Select Case par
            Case Geo.Parametro.Dr
                If (m_d.MetodiInterpretazione(istr).IntSptDrAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntSptDr.NumeroMetodiAttivi > 0) Then Return True
                End If
            Case Geo.Parametro.Fi
                If (m_d.MetodiInterpretazione(istr).IntSptFiAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntSptFi.NumeroMetodiAttivi > 0) Then Return True
                End If
            Case Geo.Parametro.Su
                If (m_d.MetodiInterpretazione(istr).IntSptSuAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntSptSu.NumeroMetodiAttivi > 0) Then Return True
                End If
            Case Geo.Parametro.Vs
                If (m_d.MetodiInterpretazione(istr).IntSptVsAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntSptVs.NumeroMetodiAttivi > 0) Then Return True
                End If
        End Select
        Return False
    End Function
    '
    Private Function AnalisiPrevistaCpt(par As Geo.Parametro) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (Me.AnalisiPrevistaCpt(par, istr)) Then Return True
        Next
        Return False
    End Function
    '
    Private Function AnalisiPrevistaCpt(par As Geo.Parametro, istr As Integer) As Boolean
        ' Mirror of the SPT check, reading the Cpt switches and method sets of stratum istr.
        Select Case par
            Case Geo.Parametro.Dr
                If (m_d.MetodiInterpretazione(istr).IntCptDrAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntCptDr.NumeroMetodiAttivi > 0) Then Return True
                End If
            Case Geo.Parametro.Fi
                If (m_d.MetodiInterpretazione(istr).IntCptFiAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntCptFi.NumeroMetodiAttivi > 0) Then Return True
                End If
            Case Geo.Parametro.Su
                If (m_d.MetodiInterpretazione(istr).IntCptSuAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntCptSu.NumeroMetodiAttivi > 0) Then Return True
                End If
            Case Geo.Parametro.Vs
                If (m_d.MetodiInterpretazione(istr).IntCptVsAttivo) Then
                    If (m_d.MetodiInterpretazione(istr).IntCptVs.NumeroMetodiAttivi > 0) Then Return True
                End If
        End Select
        Return False
    End Function
    '
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneDr) As Boolean
        ' True if correlation mc counts as active in at least one stratum; stops at the first
        ' match.
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneDr, istr As Integer) As Boolean
        ' Four conditions are checked in turn: there are SPT tests, Dr interpretation is on for
        ' the stratum, mc is among its active correlations, and some test has data inside the
        ' stratum.
        If (m_d.SptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptDrAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptDr.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        ' StrZInd returns the depth bounds z0 and z1 of stratum istr through ByRef arguments.
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.SptNumero - 1
            ' The first test with a positive count for these bounds ends the search; a correlation
            ' that is selected but has no test reaching its stratum is reported inactive.
            n = Geo.NumeroDatiQuote(m_d.ProvaSpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' The remaining overloads repeat the Dr pattern for Fi, Su and Vs with SPT tests, and for all
    ''' four parameters with CPT tests, changing only the switch, method set and test list they
    ''' read.
    ''' </summary>
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneFi) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneFi, istr As Integer) As Boolean
        If (m_d.SptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptFiAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptFi.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.SptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaSpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneSu) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneSu, istr As Integer) As Boolean
        If (m_d.SptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptSuAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptSu.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.SptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaSpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneVs) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.SptCorrelazioneVs, istr As Integer) As Boolean
        If (m_d.SptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptVsAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntSptVs.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.SptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaSpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneDr) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneDr, istr As Integer) As Boolean
        ' CPT variant: the test count and test list come from CptNumero and ProvaCpt.
        If (m_d.CptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptDrAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptDr.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.CptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaCpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneFi) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneFi, istr As Integer) As Boolean
        If (m_d.CptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptFiAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptFi.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.CptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaCpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneSu) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneSu, istr As Integer) As Boolean
        If (m_d.CptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptSuAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptSu.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.CptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaCpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneVs) As Boolean
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            If (MetodoAttivo(mc, istr)) Then Return True
        Next
        Return False
    End Function
    Private Function MetodoAttivo(mc As Geo.CptCorrelazioneVs, istr As Integer) As Boolean
        If (m_d.CptNumero <= 0) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptVsAttivo) Then Return False
        If (Not m_d.MetodiInterpretazione(istr).IntCptVs.Attivo(mc)) Then Return False
        Dim z0 As Double
        Dim z1 As Double
        Dim n As Integer
        m_d.Stratigrafia.StrZInd(istr, z0, z1)
        For i As Integer = 0 To m_d.CptNumero - 1
            n = Geo.NumeroDatiQuote(m_d.ProvaCpt(i), z0, z1)
            If (n > 0) Then Return True
        Next
        Return False
    End Function


    '========================================================
    '== Costruzione del nome dell'elemento XML
    '--------------------------------------------------------
    Public Shared Function NomeElementoXml( _
                            ByVal ns_prefix As String) _
                            As String
        ' A null or empty prefix gives the bare name; otherwise a prefix such as "mv" gives
        ' "mv:ModCarTer".
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModCarTer"
        Else
            Return ns_prefix & ":ModCarTer"
        End If
    End Function
    '
    Protected Overrides ReadOnly Property DatiCalcolo As ModDati
        Get
            ' The base class reaches the data, options and results only through these three
            ' overrides.
            Return m_d
        End Get
    End Property
    '
    Protected Overrides ReadOnly Property OpzioniCalcolo As ModOpzioni
        Get
            Return m_o
        End Get
    End Property
    '
    Protected Overrides ReadOnly Property RisultatiCalcolo As ModRisultati
        Get
            Return m_r
        End Get
    End Property
    '
    Protected Overrides Function EseguiCalcolo(eer As IErrAscoltatoreEsteso) As Boolean
        '----------------------------------------------------
        'Inizializzazioni
        '----------------------------------------------------
        m_r.Imposta(m_d.Stratigrafia.StrNumero, m_d.SptNumero, m_d.CptNumero)
        ' m_r has just been prepared for the stratum, SPT and CPT counts, which must happen before
        ' any task writes a cell. The sounding data must also compute with CalDzMax first; if it
        ' fails, no task starts and no stratum is changed.
        Dim vr As IGeoSondaggioVerticale = m_d.Stratigrafia.SondaggioVerticale
        If (Not m_r.DatiSondaggio.Calcola(vr, m_o.CalDzMax)) Then Return False
        '----------------------------------------------------
        'SPT & CPT
        '----------------------------------------------------
        Dim tasks As New List(Of Task)(m_d.Stratigrafia.StrNumero * (m_d.SptNumero + m_d.CptNumero))
        For istr As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
            '-- SPT
            For i As Integer = 0 To m_d.SptNumero - 1
                Dim s_i As Integer = istr, p_i As Integer = i ' each task keeps its own pair (the loop variables move on)
                tasks.Add(Task.Factory.StartNew(Sub() MetSptDr(vr, s_i, p_i)))
            Next
            '-- CPT
            For i As Integer = 0 To m_d.CptNumero - 1
                ' Fresh copies again, for the same reason as in the SPT loop.
                Dim s_i As Integer = istr, p_i As Integer = i
                tasks.Add(Task.Factory.StartNew(Sub() MetCptDr(vr, s_i, p_i)))
            Next
        Next
        Dim exito As Boolean = False
        Try
            ' WaitAll returns False when the tasks have not all finished within 5000 ms; a task
            ' exception surfaces here as an exception and also yields False.
            exito = Task.WaitAll(tasks.ToArray(), 5000)
        Catch ex As Exception
            exito = False
        End Try
        '----------------------------------------------------
        'Calcolo caratteristiche fisiche
        '----------------------------------------------------
        Dim vdfin As Double
        Dim vk05 As Double
        Dim vmed As Double
        ' The stratum pass runs whatever exito is, so values are written even after a timeout or a
        ' task error.
        For i0 As Integer = 0 To Math.Min(m_d.Stratigrafia.StrNumero, m_d.Stratigrafia.StrNumero) - 1

            'azzerramento
            m_d.Stratigrafia.Strato(i0).Terra.Coe(0) = 0
            ' Cohesion, Qu and RQD are zeroed and the modulus and Poisson flags cleared for every
            ' stratum, since this pass sets none of them.
            m_d.Stratigrafia.Strato(i0).Terra.CoeDef = False
            m_d.Stratigrafia.Strato(i0).Terra.Qu(0) = 0
            m_d.Stratigrafia.Strato(i0).Terra.QuDef = False
            m_d.Stratigrafia.Strato(i0).Terra.RQD = 0
            m_d.Stratigrafia.Strato(i0).Terra.RQDDef = False
            m_d.Stratigrafia.Strato(i0).Terra.ModE1Def = False
            m_d.Stratigrafia.Strato(i0).Terra.ModEuDef = False
            m_d.Stratigrafia.Strato(i0).Terra.ModG1Def = False
            m_d.Stratigrafia.Strato(i0).Terra.ModGuDef = False
            m_d.Stratigrafia.Strato(i0).Terra.CoefNu1Def = False

            '-- Dr
            If (AnalisiPrevista(Geo.Parametro.Dr) AndAlso _
                ValoreFinale(Geo.Parametro.Dr, i0, vdfin, vk05, vmed)) Then
                ' The gate's AnalisiPrevista looks at all strata, while ValoreFinale works on
                ' stratum i0. With a statistical approach defined, vdfin is stored; otherwise vmed
                ' is stored. Dr keeps one decimal.
                If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                    m_d.Stratigrafia.Strato(i0).Terra.Dr = System.Math.Round(vdfin, 1)
                Else
                    m_d.Stratigrafia.Strato(i0).Terra.Dr = System.Math.Round(vmed, 1)
                End If
                m_d.Stratigrafia.Strato(i0).Terra.DrDef = True
            Else
                'azzerramento
                m_d.Stratigrafia.Strato(i0).Terra.Dr = 10
                m_d.Stratigrafia.Strato(i0).Terra.DrDef = False
            End If

            '-- Fi
            If (AnalisiPrevista(Geo.Parametro.Fi) AndAlso _
                ValoreFinale(Geo.Parametro.Fi, i0, vdfin, vk05, vmed)) Then
                ' Fi follows the Dr rule and is stored in Fi(0).
                If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                    m_d.Stratigrafia.Strato(i0).Terra.Fi(0) = System.Math.Round(vdfin, 1)
                Else
                    m_d.Stratigrafia.Strato(i0).Terra.Fi(0) = System.Math.Round(vmed, 1)
                End If
                m_d.Stratigrafia.Strato(i0).Terra.FiDef = True
            Else
                'azzerramento
                m_d.Stratigrafia.Strato(i0).Terra.Fi(0) = 1
                m_d.Stratigrafia.Strato(i0).Terra.FiDef = False
            End If

            '-- Su
            If (AnalisiPrevista(Geo.Parametro.Su) AndAlso _
                ValoreFinale(Geo.Parametro.Su, i0, vdfin, vk05, vmed)) Then
                ' Su follows the same rule but keeps two decimals.
                If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                    m_d.Stratigrafia.Strato(i0).Terra.Su(0) = Math.Round(vdfin, 2)
                Else
                    m_d.Stratigrafia.Strato(i0).Terra.Su(0) = Math.Round(vmed, 2)
                End If
                m_d.Stratigrafia.Strato(i0).Terra.SuDef = True
            Else
                'azzerramento
                m_d.Stratigrafia.Strato(i0).Terra.Su(0) = 0
                m_d.Stratigrafia.Strato(i0).Terra.SuDef = False
            End If

            '-- Vs
            If (AnalisiPrevista(Geo.Parametro.Vs) AndAlso _
                ValoreFinale(Geo.Parametro.Vs, i0, vdfin, vk05, vmed)) Then
                If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione <> GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
                    ' Vs is divided by 100 before rounding, so a vmed of 254 gives 2.54, stored as
                    ' 2.5. Math.Round rounds half to even, so 2.25 becomes 2.2.
                    m_d.Stratigrafia.Strato(i0).Terra.Vs = Math.Round(vdfin / 100, 1)
                Else
                    m_d.Stratigrafia.Strato(i0).Terra.Vs = Math.Round(vmed / 100, 1)
                End If
                m_d.Stratigrafia.Strato(i0).Terra.VsDef = True
            Else
                'azzerramento
                m_d.Stratigrafia.Strato(i0).Terra.Vs = 10
                m_d.Stratigrafia.Strato(i0).Terra.VsDef = False
            End If

        Next
        ' The result reports only the task phase; the strata written above stay written when it is
        ' False.
        Return exito
    End Function
    ''' <summary>
    ''' Interpretation of SPT test ispt in stratum istr with the methods of that stratum; the
    ''' result fills the cell of the stratum and test.
    ''' </summary>
    Private Sub MetSptDr(ByVal vr As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal ispt As Integer)
        ' Each call builds its own calculator objects, so parallel tasks share no calculator
        ' instance. Each task reaches this model through md_ct and its own result cell through
        ' i_met and i_spt.
        Dim c As New CalcoloInterpretazione.CalcoloSpt(Nothing)
        c.calc = New CalcoloInterpretazione With {.sondaggio = vr, .md_ct = Me}
        ' The stratum index also selects the interpretation method set through i_met.
        c.i_met = istr
        c.i_spt = ispt
        c.Calcola()
    End Sub
    ''' <summary>
    ''' As MetSptDr, for CPT test icpt.
    ''' </summary>
    Private Sub MetCptDr(ByVal vr As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal icpt As Integer)
        ' The same construction as in MetSptDr, with i_cpt selecting the CPT test.
        Dim c As New CalcoloInterpretazione.CalcoloCpt(Nothing)
        c.calc = New CalcoloInterpretazione With {.sondaggio = vr, .md_ct = Me}
        c.i_met = istr
        c.i_cpt = icpt
        c.Calcola()
    End Sub
    '
End Class
