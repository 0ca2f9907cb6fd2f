''' <summary>
''' Holds one ModSuperFond.RisVerifiche result per condition index, plus the linked data and options
''' objects. Imposta or the XML reader fills the list. CondizionePeggiore then picks the index whose
''' safety ratios are lowest, RisultatiCapPort and RisultatiScivolamento return raw figures for one
''' index, and the TestiRisultati methods turn drained or undrained figures into text lines, using
''' the linked data's Metodo to choose labels. Clone, XML conversion and Equals all walk the list
''' entry by entry in index order, on top of the base class fields.
''' </summary>
<System.Serializable()> _
Public NotInheritable Class ModSuperFondRisultati
    Inherits ModRisultati
    ''' <summary>
    ''' Its Metodo decides whether the text lines say "ammissibile" or "limite"; Clone sets it to
    ''' Nothing.
    ''' </summary>
    Private m_d As ModSuperFondDati 'istanza di ModSuperFondDati associati
    Private m_o As ModSuperFondOpzioni
    ''' <summary>
    ''' The index into this list is the condition index used by every method that takes ic or ite.
    ''' </summary>
    Private m_ris As List(Of ModSuperFond.RisVerifiche)


    Friend Sub New(ByVal d As ModSuperFondDati, ByVal o As ModSuperFondOpzioni)
        Me.m_d = d
        Me.m_o = o
        ' Starts empty; Verifiche can only be indexed after Imposta or the XML reader has added
        ' entries.
        Me.m_ris = New List(Of ModSuperFond.RisVerifiche)(0)
    End Sub

    Friend Property Dati() As ModSuperFondDati
        Get
            Return Me.m_d
        End Get
        Set(ByVal d As ModSuperFondDati)
            Me.m_d = d
        End Set
    End Property

    Friend Property Opzioni() As ModSuperFondOpzioni
        Get
            Return Me.m_o
        End Get
        Set(ByVal dati As ModSuperFondOpzioni)
            Me.m_o = dati
        End Set
    End Property

    ''' <summary>
    ''' Uses plain list indexing, so an index outside 0 to VerNumero - 1 throws rather than
    ''' returning Nothing.
    ''' </summary>
    Default Friend Property Verifiche(ByVal i As Integer) As ModSuperFond.RisVerifiche
        Get
            Return Me.m_ris(i)
        End Get
        Set(ByVal v As ModSuperFond.RisVerifiche)
            Me.m_ris(i) = v
        End Set
    End Property

    Public ReadOnly Property VerNumero() As Integer
        Get
            Return Me.m_ris.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when the base Validi is False; otherwise it returns the index of the worst
    ''' condition. i holds the current worst candidate. Each later entry j1 is compared with it on
    ''' four ratios: drained bearing (Qamm/Qapp), drained sliding (|(Vbamm+Vlamm)/H|), and the two
    ''' undrained counterparts. A check that was not executed counts as +infinity, so it can never
    ''' be the lower value.
    ''' </summary>
    Public Function CondizionePeggiore() As Integer
        If Me.Validi = False Then Return -1
        Dim i As Integer = 0
        Dim sper As Double, speq As Double
        Dim vc As Integer
        Dim j0 As Integer, j1 As Integer
        Dim rv0 As ModSuperFond.RisVerifiche, rv1 As ModSuperFond.RisVerifiche
        rv0 = Me.Verifiche(0)
        j0 = 0
        ' With a single entry the loop body never runs and 0 is returned.
        For j1 = 1 To Me.m_ris.Count - 1
            vc = 0
            ' Both counters restart for each candidate: j0 counts ratios where the candidate is
            ' lower (worse) and vc counts ratios where the current worst is lower. Equal values,
            ' and NaN from 0/0, add to neither.
            j0 = 0
            rv0 = Me.Verifiche(i)
            rv1 = Me.Verifiche(j1)
            'qlim cap portante drenato
            If rv0.RdEse Then
                sper = rv0.RdqQamm / rv0.RdqQapp
            Else
                sper = Double.PositiveInfinity
            End If
            If rv1.RdEse Then
                speq = rv1.RdqQamm / rv1.RdqQapp
            Else
                speq = Double.PositiveInfinity
            End If
            ' Example: current 2.0 against candidate 1.8 adds one to j0; the same pair swapped
            ' would add one to vc instead.
            If speq < sper Then
                j0 = j0 + 1
            ElseIf sper < speq Then
                vc = vc + 1
            End If
            'vlim scivolamento drenato
            If rv0.RdEse Then
                sper = Math.Abs((rv0.RdvVbamm + rv0.RdvVlamm) / rv0.RdH)
            Else
                sper = Double.PositiveInfinity
            End If
            If rv1.RdEse Then
                speq = Math.Abs((rv1.RdvVbamm + rv1.RdvVlamm) / rv1.RdH)
            Else
                speq = Double.PositiveInfinity
            End If
            If speq < sper Then
                j0 = j0 + 1
            ElseIf sper < speq Then
                vc = vc + 1
            End If
            'qlim cap portante non drenato
            If rv0.RndEse Then
                sper = rv0.RndqQamm / rv0.RndqQapp
            Else
                sper = Double.PositiveInfinity
            End If
            If rv1.RndEse Then
                speq = rv1.RndqQamm / rv1.RndqQapp
            Else
                speq = Double.PositiveInfinity
            End If
            If speq < sper Then
                j0 = j0 + 1
            ElseIf sper < speq Then
                vc = vc + 1
            End If
            'vlim scivolamento non drenato
            If rv0.RndEse Then
                sper = Math.Abs((rv0.RndvVbamm + rv0.RndvVlamm) / rv0.RndH)
            Else
                sper = Double.PositiveInfinity
            End If
            If rv1.RndEse Then
                speq = Math.Abs((rv1.RndvVbamm + rv1.RndvVlamm) / rv1.RndH)
            Else
                speq = Double.PositiveInfinity
            End If
            If speq < sper Then
                j0 = j0 + 1
            ElseIf sper < speq Then
                vc = vc + 1
            End If

            ' The candidate replaces i only if it is worse on strictly more ratios. Example:
            ' current ratios (2.0, 1.5, inf, inf) against candidate (1.8, 1.6, inf, inf) give j0 =
            ' 1 and vc = 1, so i stays.
            If j0 > vc Then
                i = j1
            End If
        Next
        Return i
    End Function

    ''' <summary>
    ''' Returns applied pressure, allowed pressure and the B used for the pressure
    ''' (RdqBrid/RndqBrid) for condition ic. Each drained or undrained group is zeroed first and
    ''' filled only if that check was executed, so callers see 0 rather than stale values.
    ''' </summary>
    Public Sub RisultatiCapPort(ByVal ic As Integer, _
                                ByRef d_qapp As Double, ByRef d_qamm As Double, ByRef d_Brid As Double, _
                                ByRef nd_qapp As Double, ByRef nd_qamm As Double, ByRef nd_Brid As Double)
        Dim rv As ModSuperFond.RisVerifiche = Me.Verifiche(ic)
        d_qapp = 0
        d_qamm = 0
        d_Brid = 0
        If rv.RdEse Then
            d_qapp = rv.RdqQapp
            d_qamm = rv.RdqQamm
            d_Brid = rv.RdqBrid
        End If
        nd_qapp = 0
        nd_qamm = 0
        nd_Brid = 0
        If rv.RndEse Then
            nd_qapp = rv.RndqQapp
            nd_qamm = rv.RndqQamm
            nd_Brid = rv.RndqBrid
        End If
    End Sub

    ''' <summary>
    ''' Applied value is |H| and allowed value is |Vbamm + Vlamm|. Example: H = -80 and Vbamm +
    ''' Vlamm = 120 give 80 and 120. A check that was not executed yields zeros.
    ''' </summary>
    Public Sub RisultatiScivolamento(ByVal ic As Integer, _
                                ByRef d_vapp As Double, ByRef d_vamm As Double, _
                                ByRef nd_vapp As Double, ByRef nd_vamm As Double)
        Dim rv As ModSuperFond.RisVerifiche = Me.Verifiche(ic)
        d_vapp = 0 : d_vamm = 0
        If rv.RdEse Then
            d_vapp = Math.Abs(rv.RdH)
            d_vamm = Math.Abs(rv.RdvVbamm + rv.RdvVlamm)
        End If
        nd_vapp = 0 : nd_vamm = 0
        If rv.RndEse Then
            nd_vapp = Math.Abs(rv.RndH)
            nd_vamm = Math.Abs(rv.RndvVbamm + rv.RndvVlamm)
        End If
    End Sub

    ''' <summary>
    ''' Clears every previous result and adds n new empty entries, so indices 0 to n - 1 become
    ''' valid. With n = 0 the list is left empty.
    ''' </summary>
    Friend Sub Imposta(ByVal n As Integer)
        Me.m_ris.Clear()
        Me.m_ris.Capacity = n
        Dim i As Integer
        For i = 0 To n - 1
            Me.m_ris.Add(New ModSuperFond.RisVerifiche)
        Next
    End Sub

    ''' <summary>
    ''' True as soon as any entry has its drained check executed; an empty list gives False.
    ''' </summary>
    Friend Function VerificheDrenateEseguite() As Boolean
        For i As Integer = 0 To Me.m_ris.Count - 1
            If Me.m_ris(i).RdEse Then Return True
        Next
        Return False
    End Function

    Friend Function VerificheNonDrenateEseguite() As Boolean
        For i As Integer = 0 To Me.m_ris.Count - 1
            If Me.m_ris(i).RndEse Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds three lines for condition ite: N and H at the base centre, the moment, and the
    ''' working pressure range. The range is ordered by absolute value, so RdqS0 = -20 and RdqS1 =
    ''' 50 print as 20 ÷ 50. These lines do not check RdEse.
    ''' </summary>
    Friend Function TestiRisultatiAzioniDrenato(ByVal ind As Model.IndicazioniBase, ByVal ite As Integer) As String()
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim aris(2) As String
        Dim tbl As New System.Text.StringBuilder

        ' Resetting Length reuses one builder for each of the three lines.
        tbl.Length = 0
        tbl.Append("Risultante al centro della base (N ÷ H) ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdN, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        tbl.Append(" ÷ ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdH, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        aris(0) = tbl.ToString

        tbl.Length = 0
        tbl.Append("Momento risultante al centro della base ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdM, UMisConvenzioni.Tipologia.CoppieEMomenti, oto.OpzioniNumero))
        aris(1) = tbl.ToString

        tbl.Length = 0
        tbl.Append("Pressione di esercizio (min ÷ max) ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Math.Min(Math.Abs(Me.Verifiche(ite).RdqS0), Math.Abs(Me.Verifiche(ite).RdqS1)), UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        tbl.Append(" ÷ ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Math.Max(Math.Abs(Me.Verifiche(ite).RdqS0), Math.Abs(Me.Verifiche(ite).RdqS1)), UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        aris(2) = tbl.ToString

        Return aris
    End Function

    ''' <summary>
    ''' Same three lines as the drained version, built from the undrained fields (RndN, RndH, RndM,
    ''' RndqS0, RndqS1).
    ''' </summary>
    Friend Function TestiRisultatiAzioniNonDrenato(ByVal ind As Model.IndicazioniBase, ByVal ite As Integer) As String()
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim aris(2) As String
        Dim tbl As New System.Text.StringBuilder

        tbl.Length = 0
        tbl.Append("Risultante al centro della base (N ÷ H) ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndN, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        tbl.Append(" ÷ ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndH, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        aris(0) = tbl.ToString

        tbl.Length = 0
        tbl.Append("Momento risultante al centro della base ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndM, UMisConvenzioni.Tipologia.CoppieEMomenti, oto.OpzioniNumero))
        aris(1) = tbl.ToString

        tbl.Length = 0
        tbl.Append("Pressione di esercizio (min ÷ max) ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Math.Min(Math.Abs(Me.Verifiche(ite).RndqS0), Math.Abs(Me.Verifiche(ite).RndqS1)), UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        tbl.Append(" ÷ ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Math.Max(Math.Abs(Me.Verifiche(ite).RndqS0), Math.Abs(Me.Verifiche(ite).RndqS1)), UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        aris(2) = tbl.ToString

        Return aris
    End Function

    ''' <summary>
    ''' Returns a single "not executed" line when the drained check did not run. Otherwise it
    ''' returns five lines: applied pressure on width B, allowed or limit pressure, their ratio,
    ''' allowed or limit H, and the sliding ratio. Labels depend on m_d.Metodo, so m_d must be set,
    ''' which a clone made by Clone does not satisfy until Dati is assigned.
    ''' </summary>
    Friend Function TestiRisultatiDrenato(ByVal ind As Model.IndicazioniBase, ByVal ite As Integer) As String()
        If Me.Verifiche(ite).RdEse = False Then
            Dim ares(0) As String
            ares(0) = "Verifiche non eseguite."
            Return ares
        End If
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim aris(4) As String
        Dim tbl As New System.Text.StringBuilder

        tbl.Length = 0
        tbl.Append("Pressione applicata (su B = ")
        tbl.Append(ind.UMConvenzioni.TestoMisura(Me.Verifiche(ite).RdqBrid, UMisConvenzioni.Tipologia.Lunghezze, oto))
        tbl.Append(") ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdqQapp, UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        aris(0) = tbl.ToString

        tbl.Length = 0
        ' The four listed methods get the "ammissibile" wording; every other method gets "limite".
        ' The same choice is repeated for each labelled line below.
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("Pressione ammissibile ")
            Case Else
                tbl.Append("Pressione limite ")
        End Select
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdqQamm, UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        aris(1) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("Rapporto ammissibile/applicata: ")
            Case Else
                tbl.Append("Rapporto limite/applicata: ")
        End Select
        ' The ratio is formatted with three decimals, for example 300/200 prints as 1.500. The
        ' VERIFICATO tag comes from RdqOk, not from this ratio.
        tbl.AppendFormat("{0:N3}", Me.Verifiche(ite).RdqQamm / Me.Verifiche(ite).RdqQapp)
        If Me.Verifiche(ite).RdqOk Then
            tbl.Append(" (VERIFICATO)")
        Else
            tbl.Append(" (NON VERIFICATO)")
        End If
        aris(2) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("H ammissibile ")
            Case Else
                tbl.Append("H limite ")
        End Select
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, oto.OpzioniSimbolo))
        tbl.Append(": ")
        ' A positive Vlamm shows the sum broken down, for example 120 + 30 = 150; otherwise only
        ' the total is printed.
        If Me.Verifiche(ite).RdvVlamm > 0 Then
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdvVbamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
            tbl.Append(" + ")
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdvVlamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
            tbl.Append(" = ")
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdvVbamm + Me.Verifiche(ite).RdvVlamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        Else
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RdvVbamm + Me.Verifiche(ite).RdvVlamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        End If
        aris(3) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("Rapporto ammissibile/applicata: ")
            Case Else
                tbl.Append("Rapporto limite/applicata: ")
        End Select
        ' Uses the same sliding ratio as CondizionePeggiore, so the printed number matches the
        ' value that ranks conditions. The VERIFICATO tag comes from RdvOk.
        tbl.AppendFormat("{0:N3}", Math.Abs((Me.Verifiche(ite).RdvVbamm + Me.Verifiche(ite).RdvVlamm) / Me.Verifiche(ite).RdH))
        If Me.Verifiche(ite).RdvOk Then
            tbl.Append(" (VERIFICATO)")
        Else
            tbl.Append(" (NON VERIFICATO)")
        End If
        aris(4) = tbl.ToString

        Return aris
    End Function

    ''' <summary>
    ''' Undrained counterpart of TestiRisultatiDrenato, with the same label rules and line order but
    ''' the Rnd fields and the RndqOk/RndvOk flags.
    ''' </summary>
    Friend Function TestiRisultatiNonDrenato(ByVal ind As Model.IndicazioniBase, ByVal ite As Integer) As String()
        If Me.Verifiche(ite).RndEse = False Then
            Dim ares(0) As String
            ares(0) = "Verifiche non eseguite."
            Return ares
        End If
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim aris(4) As String
        Dim tbl As New System.Text.StringBuilder

        tbl.Length = 0
        tbl.Append("Pressione applicata (su B = ")
        tbl.Append(ind.UMConvenzioni.TestoMisura(Me.Verifiche(ite).RndqBrid, UMisConvenzioni.Tipologia.Lunghezze, oto))
        tbl.Append(") ")
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndqQapp, UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        aris(0) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("Pressione ammissibile ")
            Case Else
                tbl.Append("Pressione limite ")
        End Select
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniSimbolo))
        tbl.Append(": ")
        tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndqQamm, UMisConvenzioni.Tipologia.Tensioni, oto.OpzioniNumero))
        aris(1) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("Rapporto ammissibile/applicata: ")
            Case Else
                tbl.Append("Rapporto limite/applicata: ")
        End Select
        tbl.AppendFormat("{0:N3}", Me.Verifiche(ite).RndqQamm / Me.Verifiche(ite).RndqQapp)
        If Me.Verifiche(ite).RndqOk Then
            tbl.Append(" (VERIFICATO)")
        Else
            tbl.Append(" (NON VERIFICATO)")
        End If
        aris(2) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("H ammissibile ")
            Case Else
                tbl.Append("H limite ")
        End Select
        tbl.Append(ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Forze, oto.OpzioniSimbolo))
        tbl.Append(": ")
        ' A positive undrained Vlamm shows the Vbamm + Vlamm breakdown; otherwise only the total
        ' is printed.
        If Me.Verifiche(ite).RndvVlamm > 0 Then
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndvVbamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
            tbl.Append(" + ")
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndvVlamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
            tbl.Append(" = ")
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndvVbamm + Me.Verifiche(ite).RndvVlamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        Else
            tbl.Append(ind.UMConvenzioni.TestoNumero(Me.Verifiche(ite).RndvVbamm + Me.Verifiche(ite).RndvVlamm, UMisConvenzioni.Tipologia.Forze, oto.OpzioniNumero))
        End If
        aris(3) = tbl.ToString

        tbl.Length = 0
        Select Case Me.m_d.Metodo
            Case ModSuperFond.ModMetodo.DMLLPP13mar88, ModSuperFond.ModMetodo.En1997p1, _
                 ModSuperFond.ModMetodo.NTC08, ModSuperFond.ModMetodo.NTC18
                tbl.Append("Rapporto ammissibile/applicata: ")
            Case Else
                tbl.Append("Rapporto limite/applicata: ")
        End Select
        tbl.AppendFormat("{0:N3}", Math.Abs((Me.Verifiche(ite).RndvVbamm + Me.Verifiche(ite).RndvVlamm) / Me.Verifiche(ite).RndH))
        If Me.Verifiche(ite).RndvOk Then
            tbl.Append(" (VERIFICATO)")
        Else
            tbl.Append(" (NON VERIFICATO)")
        End If
        aris(4) = tbl.ToString

        Return aris
    End Function

    ''' <summary>
    ''' An empty or Nothing prefix gives the bare element name; otherwise the result is
    ''' "prefix:ModSuperFondRisultati".
    ''' </summary>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "ModSuperFondRisultati"
        Return ns_prefix & ":ModSuperFondRisultati"
    End Function
    Protected Overrides ReadOnly Property DatiCollegati() As ModDati
        Get
            Return Me.m_d
        End Get
    End Property
    Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
        Get
            Return Me.m_o
        End Get
    End Property
    ''' <summary>
    ''' MemberwiseClone would share the list, so a new list is built from clones of each entry. The
    ''' clone is detached from the data and options (both Nothing) until Dati and Opzioni are set
    ''' again.
    ''' </summary>
    Public Overrides Function Clone() As ModRisultati
        Dim ris As ModSuperFondRisultati = CType(Me.MemberwiseClone, ModSuperFondRisultati)
        ris.m_ris = New List(Of ModSuperFond.RisVerifiche)(m_ris.Count)
        For i As Integer = 0 To Me.VerNumero - 1
            ris.m_ris.Add(Me.Verifiche(i).Clone)
        Next
        ris.m_d = Nothing
        ris.m_o = Nothing
        Return ris
    End Function
    ''' <summary>
    ''' Writes the element with versione "1.0" and nr equal to the entry count, then the base fields
    ''' through c, then each entry in index order. The reader below expects exactly this order.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        wrt.WriteStartElement("ModSuperFondRisultati", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nr", ns_uri, Xml.XmlConvert.ToString(Me.m_ris.Count))

        c.ConvertiInXml(wrt, ns_uri)
        For i As Integer = 0 To Me.m_ris.Count - 1
            Me.Verifiche(i).ConvertiInXml(wrt, ns_uri)
        Next

        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Requires the attributes in order, versione first and then nr, and only accepts version
    ''' "1.0". It then reads the children: the first element holds the base fields, and the next nr
    ''' elements are read as entries.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        'cerca <geo:ModSuperFondRisultati versione="1.0">
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModSuperFondRisultati" Then _
            Throw New ErrXmlConvNomeElementoException("ModSuperFondRisultati", rdr.LocalName)
        'legge la versione e se diversa lancia eccez
        If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFondRisultati", "versione")
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("ModSuperFondRisultati", rdr.Value)
        End If
        If rdr.MoveToNextAttribute = False OrElse rdr.LocalName <> "nr" Then
            Throw New ErrXmlConvAttributoMancanteException("ModSuperFondRisultati", "nr")
        End If
        ' nr sets how many entry elements are read; a non-numeric value makes XmlConvert throw.
        Dim nrv As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        rdr.MoveToElement()
        ' d is the depth of this element. Reaching a depth of d or less after a Read means the
        ' element has ended.
        Dim d As Integer = rdr.Depth
        rdr.Read()
        ' An element with no children returns here, leaving the base fields and the existing list
        ' untouched.
        If rdr.Depth <= d Then Exit Sub
        Do
            If rdr.NodeType <> Xml.XmlNodeType.Element Then
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
                Continue Do
            End If
            c.ConvertiDaXml(rdr, ns_uri)

            ' The list is cleared only after the base fields are read, then refilled in document
            ' order. If the element ends early, the list keeps only the entries read so far.
            Me.m_ris.Clear() : Me.m_ris.Capacity = nrv
            For i As Integer = 0 To nrv - 1
                Do
                    ' Non-element nodes such as whitespace or comments are skipped before each
                    ' entry.
                    If rdr.NodeType <> Xml.XmlNodeType.Element Then
                        rdr.Read()
                        If rdr.Depth <= d Then Exit Sub
                        Continue Do
                    End If
                    Dim rv As New ModSuperFond.RisVerifiche
                    rv.ConvertiDaXml(rdr, ns_uri)
                    Me.m_ris.Add(rv)
                    Exit Do
                Loop
            Next
            ' Moves the reader past the rest of this element, so any extra children beyond nr
            ' entries are skipped.
            XmlConv.XmlEsciDaElemento(rdr, d)
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Requires base equality and the same type, then the same count and equal entries at each
    ''' index, so the same results in another order are unequal.
    ''' </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False OrElse obj Is Nothing OrElse Not (TypeOf obj Is ModSuperFondRisultati) Then Return False
        Dim risu As ModSuperFondRisultati = DirectCast(obj, ModSuperFondRisultati)
        If Me.m_ris.Count <> risu.m_ris.Count Then Return False
        For i As Integer = 0 To Me.m_ris.Count - 1
            If Not Object.Equals(Me.Verifiche(i), risu.Verifiche(i)) Then Return False
        Next
        Return True
    End Function
End Class
