' Stores the per-load-case results of the foundation model and answers queries on them from two
' parallel lists, one bearing/sliding entry and one equilibrium entry per case, sized by Imposta
' or by the XML reader. Each query takes a case index, a condition index and, where relevant, a
' drained/undrained or sott flag. It then picks the rectangular or circular result by the
' foundation shape read from the linked input data, so that data must be set first. Missing or
' failed results become 0, False or Nothing. Aggregates build on the single-condition queries by
' taking minimum safety factors or by requiring every enabled check to pass.
Imports System.Xml

''' <summary>Classe contenente i risultati del calcolo del modello di spostamento dell'iperstatico di fondazione.</summary>
<Serializable()> _
Public NotInheritable Class ModIperFondRisultati
    Inherits ModRisultati

    ''' <summary>
    ''' Reference to the input data. Every query reads the foundation shape and the case and
    ''' solution counts from it, so it must not be Nothing when a query runs; Clone leaves it
    ''' Nothing in the copy.
    ''' </summary>
    Private m_d As ModIperFondDati
    ''' <summary>
    ''' Calculation options, held only to be returned through Opzioni and OpzioniCollegate; Clone
    ''' leaves it Nothing in the copy.
    ''' </summary>
    Private m_o As ModIperFondOpzioni
    ''' <summary>
    ''' Only creates empty result lists. Until Imposta or the XML reader fills them, PortNumero and
    ''' EquNumero are 0, and any accessor or query that reaches a list index throws.
    ''' </summary>
    Friend Sub New(ByVal d As ModIperFondDati, ByVal o As ModIperFondOpzioni)
        m_d = d
        m_o = o
        m_por = New List(Of ModIperFond.RisPortate)
        m_equ = New List(Of ModIperFond.RisEquilibrio)
    End Sub

    ''' <summary>Dati di input del problema relativo ai risultati.</summary>
    Friend Property Dati() As ModIperFondDati
        Get
            Return m_d
        End Get
        Set(ByVal value As ModIperFondDati)
            ' Replacing the data changes the shape and counts seen by all later queries, but the
            ' stored results are not touched, so they must still match the new data's load cases
            ' and solutions.
            m_d = value
        End Set
    End Property

    ''' <summary>Opzioni di calcolo per il problema relativo ai risultati.</summary>
    Friend Property Opzioni() As ModIperFondOpzioni
        Get
            Return m_o
        End Get
        Set(ByVal value As ModIperFondOpzioni)
            ' Clone leaves the copy without options or data, so this setter, together with the
            ' Dati setter, is how a copy gets linked again.
            m_o = value
        End Set
    End Property

#Region "Risultati specifici"
    ''' <summary>
    ''' One RisPortate per load case, indexed by case number. Each holds drained and undrained
    ''' bearing and sliding results in separate rectangular and circular slots, of which only the
    ''' slot matching the foundation shape is ever read.
    ''' </summary>
    Private m_por As List(Of ModIperFond.RisPortate)
    ''' <summary>
    ''' One RisEquilibrio per load case, kept parallel to m_por (Imposta adds one to each list per
    ''' case). It holds overturning and uplift results in rectangular or circular form, with no
    ''' drained/undrained split.
    ''' </summary>
    Private m_equ As List(Of ModIperFond.RisEquilibrio)

    ''' <summary>Permette di accedere ai risultati di capacità portante della fondazione.</summary>
    Friend Property Portate(ByVal i As Integer) As ModIperFond.RisPortate
        Get
            ' Plain list indexing: an index outside 0 to PortNumero - 1 raises
            ' ArgumentOutOfRangeException instead of returning Nothing.
            Return m_por(i)
        End Get
        Set(ByVal value As ModIperFond.RisPortate)
            ' Replaces the whole result object for an existing case; the list size does not
            ' change, so the case must already have been created by Imposta or by the XML reader.
            m_por(i) = value
        End Set
    End Property

    ''' <summary>Permette di accedere ai risultati delle verifiche di equilibrio della fondazione.</summary>
    Default Friend Property Equilibrio(ByVal i As Integer) As ModIperFond.RisEquilibrio
        Get
            ' As the default property, results(i) reads the equilibrium entry, not the bearing
            ' one; the index range rule is the same as for Portate.
            Return m_equ(i)
        End Get
        Set(ByVal value As ModIperFond.RisEquilibrio)
            m_equ(i) = value
        End Set
    End Property

    ''' <summary>Numero di casi risolti, uguale al numero di casi di carico nei dati.</summary>
    Public ReadOnly Property EquNumero() As Integer
        Get
            Return m_equ.Count
        End Get
    End Property
    ''' <summary>
    ''' Count of bearing/sliding entries. After Imposta it equals EquNumero, and reading version 1.0
    ''' XML pads the equilibrium list to the same size.
    ''' </summary>
    Public ReadOnly Property PortNumero() As Integer
        Get
            Return m_por.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the stresses of one condition from the drained or undrained result chosen by nondr,
    ''' in the rectangular or circular variant that matches the foundation shape. It returns Nothing
    ''' when the shape is neither, when that result object was not computed, or when the condition
    ''' is flagged as unstable, so callers must test for Nothing before using the value.
    ''' </summary>
    Public Function PresSolPianoPosa(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As SdcSestettoSol
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    ' The Nothing test must come before indexing DatiFondazione, because a
                    ' behaviour that was not computed leaves its result object empty.
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return Nothing
                    If m_por(icas).DatiFondSupVerNonDrenRett.DatiFondazione(icond).Instabilita Then Return Nothing
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiFondazione(icond).Sollecitazioni
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return Nothing
                    If m_por(icas).DatiFondSupVerNonDrenCirc.DatiFondazione(icond).Instabilita Then Return Nothing
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiFondazione(icond).Sollecitazioni
                Case Else
                    Return Nothing
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return Nothing
                    If m_por(icas).DatiFondSupVerDrenRett.DatiFondazione(icond).Instabilita Then Return Nothing
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiFondazione(icond).Sollecitazioni
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return Nothing
                    If m_por(icas).DatiFondSupVerDrenCirc.DatiFondazione(icond).Instabilita Then Return Nothing
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiFondazione(icond).Sollecitazioni
                Case Else
                    Return Nothing
            End Select
        End If
    End Function
    ''' <summary>
    ''' Returns the equivalent footprint of a condition through the ByRef arguments: bas takes
    ''' PprEquivalente.B and alt takes PprEquivalente.L. The branch is chosen the same way as in
    ''' PresSolPianoPosa.
    ''' </summary>
    Public Sub PresAreaRidotta(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean, ByRef bas As Double, ByRef alt As Double)
        ' Both outputs are zeroed first. Every early Return, and any shape without a matching
        ' Case, therefore leaves the caller with 0 by 0 rather than stale values.
        bas = 0
        alt = 0
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return
                    If m_por(icas).DatiFondSupVerNonDrenRett.DatiFondazione(icond).Instabilita Then Return
                    bas = m_por(icas).DatiFondSupVerNonDrenRett.DatiFondazione(icond).PprEquivalente.B
                    alt = m_por(icas).DatiFondSupVerNonDrenRett.DatiFondazione(icond).PprEquivalente.L
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return
                    If m_por(icas).DatiFondSupVerNonDrenCirc.DatiFondazione(icond).Instabilita Then Return
                    bas = m_por(icas).DatiFondSupVerNonDrenCirc.DatiFondazione(icond).PprEquivalente.B
                    alt = m_por(icas).DatiFondSupVerNonDrenCirc.DatiFondazione(icond).PprEquivalente.L
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return
                    If m_por(icas).DatiFondSupVerDrenRett.DatiFondazione(icond).Instabilita Then Return
                    bas = m_por(icas).DatiFondSupVerDrenRett.DatiFondazione(icond).PprEquivalente.B
                    alt = m_por(icas).DatiFondSupVerDrenRett.DatiFondazione(icond).PprEquivalente.L
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return
                    If m_por(icas).DatiFondSupVerDrenCirc.DatiFondazione(icond).Instabilita Then Return
                    bas = m_por(icas).DatiFondSupVerDrenCirc.DatiFondazione(icond).PprEquivalente.B
                    alt = m_por(icas).DatiFondSupVerDrenCirc.DatiFondazione(icond).PprEquivalente.L
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Limit pressure of the condition, read from the capacity record (DatiCapPort). A result of 0
    ''' stands for a missing result object, an unknown shape or a calculation not correctly
    ''' executed, so this call alone cannot tell it apart from a true zero.
    ''' </summary>
    Public Function PresQlim(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Double
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return 0
                    ' Unlike the stress and footprint queries, this path checks the capacity
                    ' record's own success flag rather than the instability flag of
                    ' DatiFondazione.
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).PresQlim
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).PresQlim
                Case Else
                    Return 0
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).PresQlim
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).PresQlim
                Case Else
                    Return 0
            End Select
        End If
    End Function
    ''' <summary>
    ''' Applied pressure from the same capacity record, with the same 0 fallbacks as PresQlim.
    ''' CondizionePeggiore uses a non-zero applied pressure to decide whether the bearing safety
    ''' factor counts.
    ''' </summary>
    Public Function PresQapp(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Double
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).PresQapp
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).PresQapp
                Case Else
                    Return 0
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).PresQapp
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).PresQapp
                Case Else
                    Return 0
            End Select
        End If
    End Function
    ''' <summary>
    ''' Returns the instability value of the condition. A missing result object or an unknown shape
    ''' gives False, so "not unstable" also covers "not computed".
    ''' </summary>
    Public Function VerCapPorInstabile(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As GeoFondSup.InstabilitaFondazione
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return False
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiFondazione(icond).Instabilita
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return False
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiFondazione(icond).Instabilita
                Case Else
                    Return False
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return False
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiFondazione(icond).Instabilita
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return False
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiFondazione(icond).Instabilita
                Case Else
                    Return False
            End Select
        End If
    End Function
    ''' <summary>
    ''' Bearing safety factor of one condition, as a nullable value. Besides the missing-object
    ''' checks, it gives Nothing when the result object holds no conditions (DatiNumero &lt;= 0) or
    ''' when the capacity calculation did not complete, which lets the minimum helpers skip it.
    ''' </summary>
    Public Function VerCapPorFs(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Double?
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    ' OrElse stops before DatiNumero is read when the result object is Nothing.
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing OrElse m_por(icas).DatiFondSupVerNonDrenRett.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).VerFs
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing OrElse m_por(icas).DatiFondSupVerNonDrenCirc.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).VerFs
                Case Else
                    Return Nothing
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing OrElse m_por(icas).DatiFondSupVerDrenRett.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).VerFs
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing OrElse m_por(icas).DatiFondSupVerDrenCirc.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).VerFs
                Case Else
                    Return Nothing
            End Select
        End If
    End Function
    ''' <summary>
    ''' Smallest bearing safety factor of one load case over every solution, using both the drained
    ''' and the undrained result of each. Values that are Nothing are skipped, and the first value
    ''' found seeds ris. Example: solution 0 gives 1.8 drained and Nothing undrained, solution 1
    ''' gives 2.4 and 1.5, so ris goes Nothing, 1.8, 1.8, 1.5. The result is Nothing when no value
    ''' exists.
    ''' </summary>
    Public Function VerCapPorFsMin(ByVal icas As Integer) As Double?
        Dim ris As Double? = Nothing
        Dim fsdr, fsnd As Double?
        ' The loop bound comes from the input data's CasSolNumero, so the data and the stored
        ' results must agree on the number of solutions per case.
        For isol As Integer = 0 To m_d.CasSolNumero(icas) - 1
            fsdr = VerCapPorFs(icas, isol, False)
            ' In this single-line nested If the Else belongs to the inner If. A present value
            ' therefore either lowers ris or, while ris is still empty, becomes its first value.
            If fsdr.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fsdr.Value) Else ris = fsdr.Value
            fsnd = VerCapPorFs(icas, isol, True)
            If fsnd.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fsnd.Value) Else ris = fsnd.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Global minimum over the CasNumero load cases, combining the per-case minima in the same way.
    ''' Cases without a value are ignored, and the result is Nothing only when no case has one.
    ''' </summary>
    Public Function VerCapPorFsMin() As Double?
        Dim ris As Double? = Nothing
        Dim fscas As Double?
        For icas As Integer = 0 To m_d.CasNumero - 1
            fscas = VerCapPorFsMin(icas)
            If fscas.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fscas.Value) Else ris = fscas.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' True when the capacity check of the condition reports VerOk. A missing object, an unknown
    ''' shape or a failed calculation counts as not passed.
    ''' </summary>
    Public Function VerCapPorSuperata(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Boolean
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiCapPort(icond).VerOk
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiCapPort(icond).VerOk
                Case Else
                    Return False
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiCapPort(icond).VerOk
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiCapPort(icond).VerOk
                Case Else
                    Return False
            End Select
        End If
    End Function
    ''' <summary>
    ''' True only if, for every solution of case i, each behaviour enabled in CasTipoVerificaGeo is
    ''' stable and passes the bearing check. The flags are tested bitwise, so with both Drenato and
    ''' NonDrenato set both results are checked, and with neither flag the case passes without any
    ''' check. The first failure returns False.
    ''' </summary>
    Public Function VerCapPorTutteSuperate(ByVal i As Integer) As Boolean
        For isol As Integer = 0 To m_d.CasSolNumero(i) - 1
            If (m_d.CasTipoVerificaGeo(i) And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
                ' An unstable condition fails the case whatever its capacity record says.
                If VerCapPorInstabile(i, isol, False) Then Return False
                If Not VerCapPorSuperata(i, isol, False) Then Return False
            End If
            If (m_d.CasTipoVerificaGeo(i) And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
                If VerCapPorInstabile(i, isol, True) Then Return False
                If Not VerCapPorSuperata(i, isol, True) Then Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' All-cases version that stops at the first failing case; with zero cases it returns True.
    ''' </summary>
    Public Function VerCapPorTutteSuperate() As Boolean
        For icas As Integer = 0 To m_d.CasNumero - 1
            If Not VerCapPorTutteSuperate(icas) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Limit horizontal resistance of the condition, read from the sliding record (DatiResScor). A
    ''' result of 0 covers a missing object, an unknown shape or a failed calculation.
    ''' </summary>
    Public Function ScorHlim(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Double
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).ScorHlim
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).ScorHlim
                Case Else
                    Return 0
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).ScorHlim
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).ScorHlim
                Case Else
                    Return 0
            End Select
        End If
    End Function
    ''' <summary>
    ''' Applied horizontal force from the sliding record, with the same 0 fallbacks.
    ''' CondizionePeggiore uses a non-zero value here to decide whether the sliding safety factor
    ''' counts.
    ''' </summary>
    Public Function ScorHapp(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Double
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).ScorHapp
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).ScorHapp
                Case Else
                    Return 0
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).ScorHapp
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return 0
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return 0
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).ScorHapp
                Case Else
                    Return 0
            End Select
        End If
    End Function
    ''' <summary>
    ''' Sliding safety factor as a nullable value, built like VerCapPorFs but reading DatiResScor.
    ''' Nothing marks missing, empty or failed results so that the minimum helpers can skip them.
    ''' </summary>
    Public Function VerResScoFs(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Double?
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing OrElse m_por(icas).DatiFondSupVerNonDrenRett.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).VerFs
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing OrElse m_por(icas).DatiFondSupVerNonDrenCirc.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).VerFs
                Case Else
                    Return Nothing
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing OrElse m_por(icas).DatiFondSupVerDrenRett.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).VerFs
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing OrElse m_por(icas).DatiFondSupVerDrenCirc.DatiNumero <= 0 Then Return Nothing
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return Nothing
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).VerFs
                Case Else
                    Return Nothing
            End Select
        End If
    End Function
    ''' <summary>
    ''' Per-case minimum of the sliding safety factors over both behaviours of every solution, with
    ''' the same seeding and skipping as VerCapPorFsMin.
    ''' </summary>
    Public Function VerResScoFsMin(ByVal icas As Integer) As Double?
        Dim ris As Double? = Nothing
        Dim fsdr, fsnd As Double?
        For isol As Integer = 0 To m_d.CasSolNumero(icas) - 1
            fsdr = VerResScoFs(icas, isol, False)
            If fsdr.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fsdr.Value) Else ris = fsdr.Value
            fsnd = VerResScoFs(icas, isol, True)
            If fsnd.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fsnd.Value) Else ris = fsnd.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Global minimum of the sliding safety factors; Nothing only when no case yields a value.
    ''' </summary>
    Public Function VerResScoFsMin() As Double?
        Dim ris As Double? = Nothing
        Dim fscas As Double?
        For icas As Integer = 0 To m_d.CasNumero - 1
            fscas = VerResScoFsMin(icas)
            If fscas.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fscas.Value) Else ris = fscas.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Sliding check result. A missing object, an unknown shape or a failed calculation counts as
    ''' not passed.
    ''' </summary>
    Public Function VerResScoSuperata(ByVal icas As Integer, ByVal icond As Integer, ByVal nondr As Boolean) As Boolean
        If nondr Then
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerNonDrenRett Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerNonDrenRett.DatiResScor(icond).VerOk
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerNonDrenCirc Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerNonDrenCirc.DatiResScor(icond).VerOk
                Case Else
                    Return False
            End Select
        Else
            Select Case m_d.Fondazione.Forma
                Case G2d.Forma.Rettangolare
                    If m_por(icas).DatiFondSupVerDrenRett Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerDrenRett.DatiResScor(icond).VerOk
                Case G2d.Forma.Circolare
                    If m_por(icas).DatiFondSupVerDrenCirc Is Nothing Then Return False
                    If Not m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).CalcoloEseguitoCorrettamente Then Return False
                    Return m_por(icas).DatiFondSupVerDrenCirc.DatiResScor(icond).VerOk
                Case Else
                    Return False
            End Select
        End If
    End Function
    ''' <summary>
    ''' Requires the sliding check to pass for every solution of case i under each behaviour flagged
    ''' in CasTipoVerificaGeo. Unlike the bearing version, no instability test is made here. A case
    ''' with no flags passes.
    ''' </summary>
    Public Function VerResScoTutteSuperate(ByVal i As Integer) As Boolean
        For isol As Integer = 0 To m_d.CasSolNumero(i) - 1
            If (m_d.CasTipoVerificaGeo(i) And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
                If Not VerResScoSuperata(i, isol, False) Then Return False
            End If
            If (m_d.CasTipoVerificaGeo(i) And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
                If Not VerResScoSuperata(i, isol, True) Then Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' True only when every load case passes; zero cases give True.
    ''' </summary>
    Public Function VerResScoTutteSuperate() As Boolean
        For icas As Integer = 0 To m_d.CasNumero - 1
            If Not VerResScoTutteSuperate(icas) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Stabilising moment for overturning of one condition, with sott forwarded to the equilibrium
    ''' object's VerRibMsta. It returns 0 when the object is missing or the shape is unknown. There
    ''' is no drained/undrained branch, because equilibrium results come only in rectangular or
    ''' circular form.
    ''' </summary>
    Public Function VerEquRibMsta(ByVal icas As Integer, ByVal icond As Integer, ByVal sott As Boolean) As Double
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquRett.VerRibMsta(icond, sott)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquCirc.VerRibMsta(icond, sott)
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Overturning moment, read the same way. CondizionePeggiore accepts the overturning safety
    ''' factor only when this moment is non-zero.
    ''' </summary>
    Public Function VerEquRibMrib(ByVal icas As Integer, ByVal icond As Integer, ByVal sott As Boolean) As Double
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquRett.VerRibMrib(icond, sott)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquCirc.VerRibMrib(icond, sott)
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Overturning safety factor as a nullable value. It is Nothing when the object is missing,
    ''' holds no conditions or the shape is unknown; otherwise it is whatever VerRibFs returns for
    ''' the sott flag.
    ''' </summary>
    Public Function VerEquRibFs(ByVal icas As Integer, ByVal icond As Integer, ByVal sott As Boolean) As Double?
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing OrElse m_equ(icas).DatiFondSupVerEquRett.DatiNumero <= 0 Then Return Nothing
                Return m_equ(icas).DatiFondSupVerEquRett.VerRibFs(icond, sott)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing OrElse m_equ(icas).DatiFondSupVerEquCirc.DatiNumero <= 0 Then Return Nothing
                Return m_equ(icas).DatiFondSupVerEquCirc.VerRibFs(icond, sott)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Per-case minimum of the overturning safety factors, querying each solution with sott False
    ''' and then True. Seeding and the skipping of empty values follow VerCapPorFsMin.
    ''' </summary>
    Public Function VerEquRibFsMin(ByVal icas As Integer) As Double?
        Dim ris As Double? = Nothing
        Dim fsdr, fsnd As Double?
        For isol As Integer = 0 To m_d.CasSolNumero(icas) - 1
            fsdr = VerEquRibFs(icas, isol, False)
            If fsdr.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fsdr.Value) Else ris = fsdr.Value
            fsnd = VerEquRibFs(icas, isol, True)
            If fsnd.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fsnd.Value) Else ris = fsnd.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Global overturning minimum across the CasNumero cases; Nothing when no case yields a value.
    ''' </summary>
    Public Function VerEquRibFsMin() As Double?
        Dim ris As Double? = Nothing
        Dim fscas As Double?
        For icas As Integer = 0 To m_d.CasNumero - 1
            fscas = VerEquRibFsMin(icas)
            If fscas.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fscas.Value) Else ris = fscas.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Overturning check result; a missing object or an unknown shape counts as not passed.
    ''' </summary>
    Public Function VerEquRibSuperata(ByVal icas As Integer, ByVal icond As Integer, ByVal sott As Boolean) As Boolean
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing Then Return False
                Return m_equ(icas).DatiFondSupVerEquRett.VerRibOk(icond, sott)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing Then Return False
                Return m_equ(icas).DatiFondSupVerEquCirc.VerRibOk(icond, sott)
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' The check runs only when CasTipoVerificaEqu for case i includes the Ribaltamento flag. Both
    ''' sott variants of every solution must then pass; without the flag the case passes by default.
    ''' </summary>
    Public Function VerEquRibTutteSuperate(ByVal i As Integer) As Boolean
        If (m_d.CasTipoVerificaEqu(i) And ModIperFond.ModTipoVerificaEqu.Ribaltamento) = ModIperFond.ModTipoVerificaEqu.Ribaltamento Then
            For isol As Integer = 0 To m_d.CasSolNumero(i) - 1
                If Not VerEquRibSuperata(i, isol, False) Then Return False
                If Not VerEquRibSuperata(i, isol, True) Then Return False
            Next
        End If
        Return True
    End Function
    ''' <summary>
    ''' The first failing case ends the scan; zero cases give True.
    ''' </summary>
    Public Function VerEquRibTutteSuperate() As Boolean
        For icas As Integer = 0 To m_d.CasNumero - 1
            If Not VerEquRibTutteSuperate(icas) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Stabilising vertical force for uplift of one condition. Uplift has no sott variant, and 0
    ''' covers a missing object or an unknown shape.
    ''' </summary>
    Public Function VerEquSolNsta(ByVal icas As Integer, ByVal icond As Integer) As Double
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquRett.VerSolNsta(icond)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquCirc.VerSolNsta(icond)
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Uplift force of the condition. A non-zero value is what makes CondizionePeggiore take the
    ''' uplift safety factor into account.
    ''' </summary>
    Public Function VerEquSolNupl(ByVal icas As Integer, ByVal icond As Integer) As Double
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquRett.VerSolNupl(icond)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing Then Return 0
                Return m_equ(icas).DatiFondSupVerEquCirc.VerSolNupl(icond)
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Uplift safety factor as a nullable value, Nothing for missing, empty or unknown-shape
    ''' results.
    ''' </summary>
    Public Function VerEquSolFs(ByVal icas As Integer, ByVal icond As Integer) As Double?
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing OrElse m_equ(icas).DatiFondSupVerEquRett.DatiNumero <= 0 Then Return Nothing
                Return m_equ(icas).DatiFondSupVerEquRett.VerSolFs(icond)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing OrElse m_equ(icas).DatiFondSupVerEquCirc.DatiNumero <= 0 Then Return Nothing
                Return m_equ(icas).DatiFondSupVerEquCirc.VerSolFs(icond)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Per-case minimum of the uplift safety factors, one value per solution, skipping Nothing; the
    ''' result is Nothing when no solution yields a value.
    ''' </summary>
    Public Function VerEquSolFsMin(ByVal icas As Integer) As Double?
        Dim ris As Double? = Nothing
        Dim fssol As Double?
        For isol As Integer = 0 To m_d.CasSolNumero(icas) - 1
            fssol = VerEquSolFs(icas, isol)
            If fssol.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fssol.Value) Else ris = fssol.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Global uplift minimum over all load cases, combining the per-case minima.
    ''' </summary>
    Public Function VerEquSolFsMin() As Double?
        Dim ris As Double? = Nothing
        Dim fscas As Double?
        For icas As Integer = 0 To m_d.CasNumero - 1
            fscas = VerEquSolFsMin(icas)
            If fscas.HasValue Then If ris.HasValue Then ris = Math.Min(ris.Value, fscas.Value) Else ris = fscas.Value
        Next
        Return ris
    End Function
    ''' <summary>
    ''' Uplift check result; a missing object or an unknown shape counts as not passed.
    ''' </summary>
    Public Function VerEquSolSuperata(ByVal icas As Integer, ByVal icond As Integer) As Boolean
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                If m_equ(icas).DatiFondSupVerEquRett Is Nothing Then Return False
                Return m_equ(icas).DatiFondSupVerEquRett.VerSolOk(icond)
            Case G2d.Forma.Circolare
                If m_equ(icas).DatiFondSupVerEquCirc Is Nothing Then Return False
                Return m_equ(icas).DatiFondSupVerEquCirc.VerSolOk(icond)
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Uplift checks apply only when CasTipoVerificaEqu includes Sollevamento; otherwise the case
    ''' passes.
    ''' </summary>
    Public Function VerEquSolTutteSuperate(ByVal i As Integer) As Boolean
        If (m_d.CasTipoVerificaEqu(i) And ModIperFond.ModTipoVerificaEqu.Sollevamento) = ModIperFond.ModTipoVerificaEqu.Sollevamento Then
            For isol As Integer = 0 To m_d.CasSolNumero(i) - 1
                If Not VerEquSolSuperata(i, isol) Then Return False
            Next
        End If
        Return True
    End Function
    Public Function VerEquSolTutteSuperate() As Boolean
        For icas As Integer = 0 To m_d.CasNumero - 1
            If Not VerEquSolTutteSuperate(icas) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Finds the load case and condition with the lowest safety factor among all stored checks and
    ''' returns them through the ByRef arguments. It walks the result lists themselves rather than
    ''' the input counts, first bearing and sliding (drained, then undrained), then overturning and
    ''' uplift. The outputs stay -1, -1, False when no result object exists or the shape is neither
    ''' rectangular nor circular.
    ''' </summary>
    Public Sub CondizionePeggiore(ByRef icas As Integer, ByRef isol As Integer, ByRef nondr As Boolean)
        icas = -1
        isol = -1
        nondr = False
        ' Starting at positive infinity lets the first real factor win. The icas < 0 test makes
        ' the first entry win even when its factor would not compare as smaller, for example NaN.
        Dim minfs As Double = Double.PositiveInfinity
        Select Case m_d.Fondazione.Forma
            Case G2d.Forma.Rettangolare
                For i As Integer = 0 To m_por.Count - 1
                    If Not m_por(i).DatiFondSupVerDrenRett Is Nothing Then
                        For j As Integer = 0 To m_por(i).DatiFondSupVerDrenRett.DatiNumero - 1
                            '----- capacità portante
                            Dim fcp As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerDrenRett.DatiCapPort(j).PresQapp) > 0 Then
                                fcp = m_por(i).DatiFondSupVerDrenRett.DatiCapPort(j).VerFs
                            End If
                            '----- scorrimento
                            Dim fsc As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerDrenRett.DatiResScor(j).ScorHapp) > 0 Then
                                fsc = m_por(i).DatiFondSupVerDrenRett.DatiResScor(j).VerFs
                            End If
                            '----- minimo
                            Dim fmin As Double = Math.Min(fcp, fsc)
                            ' Strict less-than keeps the earlier entry on ties, so an earlier
                            ' case, or the drained result of the same case, beats a later equal
                            ' one.
                            If icas < 0 OrElse isol < 0 OrElse fmin < minfs Then
                                icas = i
                                isol = j
                                minfs = fmin
                                ' nondr is set only in the two bearing/sliding loops; the later
                                ' equilibrium loops leave it as it is.
                                nondr = False
                            End If
                        Next
                    End If
                    ' Undrained results of the same case are compared after the drained ones and
                    ' win only when strictly smaller.
                    If Not m_por(i).DatiFondSupVerNonDrenRett Is Nothing Then
                        For j As Integer = 0 To m_por(i).DatiFondSupVerNonDrenRett.DatiNumero - 1
                            '----- capacità portante
                            Dim fcp As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerNonDrenRett.DatiCapPort(j).PresQapp) > 0 Then
                                fcp = m_por(i).DatiFondSupVerNonDrenRett.DatiCapPort(j).VerFs
                            End If
                            '----- scorrimento
                            Dim fsc As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerNonDrenRett.DatiResScor(j).ScorHapp) > 0 Then
                                fsc = m_por(i).DatiFondSupVerNonDrenRett.DatiResScor(j).VerFs
                            End If
                            '----- minimo
                            Dim fmin As Double = Math.Min(fcp, fsc)
                            If icas < 0 OrElse isol < 0 OrElse fmin < minfs Then
                                icas = i
                                isol = j
                                minfs = fmin
                                nondr = True
                            End If
                        Next
                    End If
                Next

                ' Equilibrium results are compared against the minimum left by the bearing and
                ' sliding pass. When one wins, isol indexes an equilibrium condition and nondr
                ' keeps the value from the earlier pass.
                For i As Integer = 0 To m_equ.Count - 1
                    If Not m_equ(i).DatiFondSupVerEquRett Is Nothing Then
                        For j As Integer = 0 To m_equ(i).DatiFondSupVerEquRett.DatiNumero - 1
                            '----- ribaltamento
                            Dim frdr As Double = 100
                            ' Each sott variant's overturning factor is read only when that
                            ' variant's overturning moment is non-zero; otherwise it stays at 100,
                            ' and the smaller of the two is compared.
                            If Math.Abs(m_equ(i).DatiFondSupVerEquRett.VerRibMrib(j, False)) > 0 Then
                                frdr = m_equ(i).DatiFondSupVerEquRett.VerRibFs(j, False)
                            End If
                            Dim frnd As Double = 100
                            If Math.Abs(m_equ(i).DatiFondSupVerEquRett.VerRibMrib(j, True)) > 0 Then
                                frnd = m_equ(i).DatiFondSupVerEquRett.VerRibFs(j, True)
                            End If
                            Dim frmin As Double = Math.Min(frdr, frnd)
                            If icas < 0 OrElse isol < 0 OrElse frmin < minfs Then
                                icas = i
                                isol = j
                                minfs = frmin
                            End If
                        Next
                    End If
                    ' A second pass over the same equilibrium object for uplift, reading the
                    ' factor only when the uplift force is non-zero.
                    If Not m_equ(i).DatiFondSupVerEquRett Is Nothing Then
                        For j As Integer = 0 To m_equ(i).DatiFondSupVerEquRett.DatiNumero - 1
                            '----- sollev
                            Dim fssol As Double = 100
                            If Math.Abs(m_equ(i).DatiFondSupVerEquRett.VerSolNupl(j)) > 0 Then
                                fssol = m_equ(i).DatiFondSupVerEquRett.VerSolFs(j)
                            End If
                            If icas < 0 OrElse isol < 0 OrElse fssol < minfs Then
                                icas = i
                                isol = j
                                minfs = fssol
                            End If
                        Next
                    End If
                Next
            ' The circular branch repeats the same passes, defaults and tie rules, reading the
            ' circular result objects.
            Case G2d.Forma.Circolare
                For i As Integer = 0 To m_por.Count - 1
                    If Not m_por(i).DatiFondSupVerDrenCirc Is Nothing Then
                        For j As Integer = 0 To m_por(i).DatiFondSupVerDrenCirc.DatiNumero - 1
                            '----- capacità portante
                            Dim fcp As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerDrenCirc.DatiCapPort(j).PresQapp) > 0 Then
                                fcp = m_por(i).DatiFondSupVerDrenCirc.DatiCapPort(j).VerFs
                            End If
                            '----- scorrimento
                            Dim fsc As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerDrenCirc.DatiResScor(j).ScorHapp) > 0 Then
                                fsc = m_por(i).DatiFondSupVerDrenCirc.DatiResScor(j).VerFs
                            End If
                            '----- minimo
                            Dim fmin As Double = Math.Min(fcp, fsc)
                            If icas < 0 OrElse isol < 0 OrElse fmin < minfs Then
                                icas = i
                                isol = j
                                minfs = fmin
                                nondr = False
                            End If
                        Next
                    End If
                    If Not m_por(i).DatiFondSupVerNonDrenCirc Is Nothing Then
                        For j As Integer = 0 To m_por(i).DatiFondSupVerNonDrenCirc.DatiNumero - 1
                            '----- capacità portante
                            Dim fcp As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerNonDrenCirc.DatiCapPort(j).PresQapp) > 0 Then
                                fcp = m_por(i).DatiFondSupVerNonDrenCirc.DatiCapPort(j).VerFs
                            End If
                            '----- scorrimento
                            Dim fsc As Double = 100
                            If Math.Abs(m_por(i).DatiFondSupVerNonDrenCirc.DatiResScor(j).ScorHapp) > 0 Then
                                fsc = m_por(i).DatiFondSupVerNonDrenCirc.DatiResScor(j).VerFs
                            End If
                            '----- minimo
                            Dim fmin As Double = Math.Min(fcp, fsc)
                            If icas < 0 OrElse isol < 0 OrElse fmin < minfs Then
                                icas = i
                                isol = j
                                minfs = fmin
                                nondr = True
                            End If
                        Next
                    End If
                Next

                For i As Integer = 0 To m_equ.Count - 1
                    If Not m_equ(i).DatiFondSupVerEquCirc Is Nothing Then
                        For j As Integer = 0 To m_equ(i).DatiFondSupVerEquCirc.DatiNumero - 1
                            '----- ribaltamento
                            Dim frdr As Double = 100
                            If Math.Abs(m_equ(i).DatiFondSupVerEquCirc.VerRibMrib(j, False)) > 0 Then
                                frdr = m_equ(i).DatiFondSupVerEquCirc.VerRibFs(j, False)
                            End If
                            Dim frnd As Double = 100
                            If Math.Abs(m_equ(i).DatiFondSupVerEquCirc.VerRibMrib(j, True)) > 0 Then
                                frnd = m_equ(i).DatiFondSupVerEquCirc.VerRibFs(j, True)
                            End If
                            Dim frmin As Double = Math.Min(frdr, frnd)
                            If icas < 0 OrElse isol < 0 OrElse frmin < minfs Then
                                icas = i
                                isol = j
                                minfs = frmin
                            End If
                        Next
                    End If
                    If Not m_equ(i).DatiFondSupVerEquCirc Is Nothing Then
                        For j As Integer = 0 To m_equ(i).DatiFondSupVerEquCirc.DatiNumero - 1
                            '----- sollev
                            Dim fssol As Double = 100
                            If Math.Abs(m_equ(i).DatiFondSupVerEquCirc.VerSolNupl(j)) > 0 Then
                                fssol = m_equ(i).DatiFondSupVerEquCirc.VerSolFs(j)
                            End If
                            If icas < 0 OrElse isol < 0 OrElse fssol < minfs Then
                                icas = i
                                isol = j
                                minfs = fssol
                            End If
                        Next
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Resets both lists to n fresh result objects, one of each per load case, and discards any
    ''' earlier results; n = 0 leaves both lists empty. Setting Capacity to n first avoids regrowth
    ''' while adding.
    ''' </summary>
    Friend Sub Imposta(ByVal n As Integer)
        m_por.Clear()
        m_por.Capacity = n
        m_equ.Clear()
        m_equ.Capacity = n
        For i As Integer = 0 To n - 1
            ' Both lists are filled in the same iteration, which keeps Portate(i) and
            ' Equilibrio(i) on the same case.
            m_por.Add(New ModIperFond.RisPortate())

            m_equ.Add(New ModIperFond.RisEquilibrio())
        Next
    End Sub
#End Region

#Region "XML"
    ''' <summary>
    ''' Qualified element name for the XML form. With prefix "r" it gives "r:ModIperFondRisultati";
    ''' with Nothing or an empty prefix it gives just the local name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "ModIperFondRisultati"
        Return ns_prefix & ":" & "ModIperFondRisultati"
    End Function
    ''' <summary>
    ''' Gives the base class access to the input data; Nothing on a fresh clone until Dati is set.
    ''' </summary>
    Protected Overrides ReadOnly Property DatiCollegati() As ModDati
        Get
            Return m_d
        End Get
    End Property
    Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    ''' <summary>
    ''' MemberwiseClone makes a shallow copy, so both lists are replaced with new lists holding each
    ''' entry's own Clone, which keeps the copy's results independent of this object. The data and
    ''' options links are cleared, so the copy needs Dati and Opzioni before any query that reads
    ''' the foundation shape.
    ''' </summary>
    Public Overrides Function Clone() As ModRisultati
        Dim res As ModIperFondRisultati = DirectCast(MyBase.MemberwiseClone(), ModIperFondRisultati)
        res.m_por = New List(Of ModIperFond.RisPortate)(m_por.Count)
        For i As Integer = 0 To PortNumero - 1
            res.m_por.Add(m_por(i).Clone())
        Next
        res.m_equ = New List(Of ModIperFond.RisEquilibrio)(m_equ.Count)
        For i As Integer = 0 To EquNumero - 1
            res.m_equ.Add(m_equ(i).Clone())
        Next
        res.m_d = Nothing
        res.m_o = Nothing
        Return res
    End Function
    Protected Overrides Sub ConvertiDerivataInXml( _
                        ByVal wrt As System.Xml.XmlWriter, _
                        ByVal ns_uri As String, _
                        ByVal c As ModRisultati.Campi)
        ' Writes the element with version "2.0" and both list sizes as attributes in the order
        ' versione, np, ne, which is the order ConvertiDerivataDaXml requires. It then writes the
        ' base fields through c, every bearing entry, and every equilibrium entry.
        wrt.WriteStartElement("ModIperFondRisultati", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        wrt.WriteAttributeString("np", ns_uri, XmlConvert.ToString(m_por.Count))
        wrt.WriteAttributeString("ne", ns_uri, XmlConvert.ToString(m_equ.Count))

        '----- dati preliminari
        c.ConvertiInXml(wrt, ns_uri)

        '----- dati specifici
        For i As Integer = 0 To m_por.Count - 1
            ' Bearing entries are written before equilibrium entries, matching the reader, which
            ' reads np elements into m_por before ne elements into m_equ.
            Portate(i).ConvertiInXml(wrt, ns_uri)
        Next
        For i As Integer = 0 To m_equ.Count - 1
            Equilibrio(i).ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Reads both the element written by ConvertiDerivataInXml and the older version 1.0 form,
    ''' which has no ne attribute and no equilibrium entries. Attributes are read by position, so a
    ''' missing attribute or a different order raises the matching exception.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml( _
                            ByVal rdr As System.Xml.XmlReader, _
                            ByVal ns_uri As String, _
                            ByVal c As ModRisultati.Campi)
        '----- attributi
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFondRisultati" Then
            Throw New ErrXmlConvNomeElementoException("ModIperFondRisultati", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModIperFondRisultati", "versione")
        End If
        ' Only the strings "1.0" and "2.0" are accepted; any other version is rejected before it
        ' is parsed.
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then
            Throw New ErrXmlConvVersioneException("ModIperFondRisultati", rdr.Value)
        End If
        ' Invariant culture parses "2.0" as 2 whatever the current decimal separator, so the ver
        ' >= 2.0 tests behave the same on every locale.
        Dim ver As Double = Double.Parse(rdr.Value, Globalization.CultureInfo.InvariantCulture)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "np" Then
            Throw New ErrXmlConvAttributoMancanteException("ModIperFondRisultati", "np")
        End If
        Dim np As Integer = XmlConvert.ToInt32(rdr.Value)
        ' For version 1.0, ne starts equal to np; only version 2.0 reads it from its own
        ' attribute.
        Dim ne As Integer = np
        If ver >= 2.0 Then
            If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "ne" Then
                Throw New ErrXmlConvAttributoMancanteException("ModIperFondRisultati", "ne")
            End If
            ne = XmlConvert.ToInt32(rdr.Value)
        End If

        ' Returns from the attributes to the element node, so that Depth and Read refer to the
        ' element itself.
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        ' After one Read, a depth not greater than the element's means the element had no
        ' children. Reading then stops with the lists and base fields unchanged.
        rdr.Read()
        If rdr.Depth <= depth Then Exit Sub
        '----- Leggo gli elementi
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        '----- dati preliminari
        c.ConvertiDaXml(rdr, ns_uri)

        '----- dati specifici
        m_por.Clear()
        ' Reads exactly np bearing entries, each preceded by the same skip of non-element nodes.
        ' If the element ends early, reading stops with the entries read so far.
        For i As Integer = 0 To np - 1
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop
            Dim por As New ModIperFond.RisPortate()
            por.ConvertiDaXml(rdr, ns_uri)
            m_por.Add(por)
        Next
        m_equ.Clear()
        ' A version 2.0 document carries its own equilibrium entries. Version 1.0 gets one empty
        ' RisEquilibrio per bearing entry so that both lists have the same size. Example: a 1.0
        ' document with np = 3 ends with three bearing entries and three empty equilibrium
        ' entries.
        If ver >= 2.0 Then
            For i As Integer = 0 To ne - 1
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Exit Sub
                Loop
                Dim equ As New ModIperFond.RisEquilibrio()
                equ.ConvertiDaXml(rdr, ns_uri)
                m_equ.Add(equ)
            Next
        Else
            For i As Integer = 0 To m_por.Count - 1
                m_equ.Add(New ModIperFond.RisEquilibrio())
            Next
        End If

        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub
#End Region

    ''' <summary>
    ''' Equal only when the base comparison succeeds and both objects hold the same number of
    ''' bearing and equilibrium entries, pairwise equal in list order. The linked data and options
    ''' are not compared here.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base check runs before the type test, so a Nothing or foreign object is first
        ' handled by the base comparison.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is ModIperFondRisultati) Then Return False
        Dim o As ModIperFondRisultati = DirectCast(obj, ModIperFondRisultati)

        '----- element1
        If m_por.Count <> o.m_por.Count Then Return False
        For i As Integer = 0 To m_por.Count - 1
            ' Object.Equals treats two Nothing entries as equal and otherwise defers to the
            ' entry's own Equals.
            If Not Object.Equals(Portate(i), o.Portate(i)) Then Return False
        Next
        '----- element2
        If m_equ.Count <> o.m_equ.Count Then Return False
        For i As Integer = 0 To m_equ.Count - 1
            If Not Object.Equals(Equilibrio(i), o.Equilibrio(i)) Then Return False
        Next

        Return True
    End Function

End Class
