''' <summary>
''' Interpretazione della prova SPT per il parametro Vs: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntSptVs
    Inherits GeoIntSptMetodi(Of Geo.SptCorrelazioneVs)

    ''' <summary>
    ''' Passes "GeoIntSptVs" to the base constructor, as each sibling class passes its own name.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntSptVs")
    End Sub

    ''' <summary>
    ''' This copy constructor forwards the source to the base. Clone builds copies through it.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntSptVs)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Each ...Attivo property reads and writes the active flag of its own SptCorrelazioneVs value
    ''' through Attivo and Attiva. No state is stored here.
    ''' </summary>
    Public Property OthaGoto78Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneVs.OthaGoto78)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneVs.OthaGoto78, value)
        End Set
    End Property

    Public Property YoshidaMotonori88Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneVs.YoshidaMotonori88)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneVs.YoshidaMotonori88, value)
        End Set
    End Property

    ''' <summary>
    ''' An integer option passed only to OthaGoto78. It is stored through the base under the key
    ''' "OthaGoto78EtaDeposito", with 0 passed to Parametro as the default and the result converted
    ''' with CInt.
    ''' </summary>
    Public Property OthaGoto78EtaDeposito As Integer
        Get
            Return CInt(Parametro("OthaGoto78EtaDeposito", 0))
        End Get
        Set(ByVal value As Integer)
            ImpostaParametro("OthaGoto78EtaDeposito", value)
        End Set
    End Property

    ''' <summary>Predefinito: OthaGoto78 per terre a grana grossa e terre a grana fine; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.SptCorrelazioneVs()
        ' The only default that covers two categories: both TerraAGranaGrossa and TerraAGranaFine
        ' get OthaGoto78. Every other category gets an empty array.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa OrElse cat = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then Return New Geo.SptCorrelazioneVs() {Geo.SptCorrelazioneVs.OthaGoto78}
        Return New Geo.SptCorrelazioneVs() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.SptCorrelazioneVs()
        Get
            ' Both Vs correlations are listed, and each has a Case in ValoreMetodo.
            Return New Geo.SptCorrelazioneVs() {Geo.SptCorrelazioneVs.OthaGoto78, Geo.SptCorrelazioneVs.YoshidaMotonori88}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            ' Tells the base that these correlations estimate Vs.
            Return Geo.Parametro.Vs
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.SptCorrelazioneVs) As String
        ' Name and description come from GeoInterpretazione for method m.
        Return GeoInterpretazione.SptVsNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.SptCorrelazioneVs, ByVal rel As IRelInsTesti)
        GeoInterpretazione.SptVsDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' Evaluates Vs for method m at reading i. Both correlations read the soil's Sottogruppo
    ''' through a GeoInterpretazione factor. When no soil is found at z, both pass the literal 3 in
    ''' its place.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneVs, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim z As Double = prova(i)
        Dim ter As GeoTerreno = TerrenoQuota(str, z)
        Dim s1v As Double = str.TensSigma1v(z)
        Dim n As Double = GeoInterpretazione.CalcolaNspt(str, prova, i, opz)
        Select Case m
            ' OthaGoto78 uses N60, not n, plus the distance from ZCampagna to z. Math.Abs makes
            ' that distance positive whichever way z is measured: with ZCampagna 100 and z 97.5 it
            ' passes 2.5. It also takes the stored EtaDeposito option and the SptVsOthaGoto78Cg
            ' factor.
            Case Geo.SptCorrelazioneVs.OthaGoto78 : Return GeoInterpretazione.SptVsOthaGoto78(GeoInterpretazione.CalcolaN60(str, prova, i, opz), Math.Abs(str.ZCampagna() - z), OthaGoto78EtaDeposito, If(ter Is Nothing, 3, GeoInterpretazione.SptVsOthaGoto78Cg(ter.ClasseTerreno.Sottogruppo)))
            ' YoshidaMotonori88 uses n and s1v with the SptVsYoshidaMotonori88Ts factor of the
            ' soil's Sottogruppo. It falls back to 3 when ter is Nothing.
            Case Geo.SptCorrelazioneVs.YoshidaMotonori88 : Return GeoInterpretazione.SptVsYoshidaMotonori88(n, s1v, If(ter Is Nothing, 3, GeoInterpretazione.SptVsYoshidaMotonori88Ts(ter.ClasseTerreno.Sottogruppo)))
        End Select
        ' Fallback for an enum value with no Case. It returns 0.0.
        Return 0.0R
    End Function

    ''' <summary>Calcola Vs nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaVs(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Overload for a whole layer istr, computed through the base CalcolaRisultati.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Vs alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaVs(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneVs, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' Overload for one reading and one method. It calls ValoreMetodo directly, whether or not
        ' m is active.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiVs(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaVs(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloVs(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    ''' <summary>
    ''' Copies through the copy constructor and returns GeoIntSptVs.
    ''' </summary>
    Public Function Clone() As GeoIntSptVs
        Return New GeoIntSptVs(Me)
    End Function

    ''' <summary>
    ''' Routes the base's copy hook to Clone, so base-level copies stay GeoIntSptVs.
    ''' </summary>
    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.SptCorrelazioneVs, IGeoProvaSPT, GeoInterpretazione.OpzCalcoloSpt)
        Return Clone()
    End Function

End Class
