''' <summary>
''' Interpretazione della prova SPT per il parametro Dr: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntSptDr
    Inherits GeoIntSptMetodi(Of Geo.SptCorrelazioneDr)

    ''' <summary>
    ''' Passes the class name "GeoIntSptDr" to the base constructor. Each sibling class passes its
    ''' own name in the same way.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntSptDr")
    End Sub

    ''' <summary>
    ''' This copy constructor only forwards the source to the base copy constructor. Clone relies on
    ''' it, so copies are built through the base.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntSptDr)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Each ...Attivo property is a Boolean view over the base's set of active correlations. The
    ''' getter asks Attivo and the setter passes the flag to Attiva, so this class keeps no field
    ''' that could drift out of sync.
    ''' </summary>
    Public Property GibbsHoltz57Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneDr.GibbsHoltz57)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneDr.GibbsHoltz57, value)
        End Set
    End Property

    Public Property Meyerhof57Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneDr.Meyerhof57)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneDr.Meyerhof57, value)
        End Set
    End Property

    Public Property Bazaraa67Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneDr.Bazaraa67)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneDr.Bazaraa67, value)
        End Set
    End Property

    Public Property Skempton86Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneDr.Skempton86)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneDr.Skempton86, value)
        End Set
    End Property

    Public Property CubrinowskiIshiara98Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneDr.CubrinowskiIshiara98)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneDr.CubrinowskiIshiara98, value)
        End Set
    End Property

    ''' <summary>Predefinito: Skempton86 per terre a grana grossa; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.SptCorrelazioneDr()
        ' Only TerraAGranaGrossa gets a default (Skempton86). Every other category gets an empty
        ' array, not Nothing.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then Return New Geo.SptCorrelazioneDr() {Geo.SptCorrelazioneDr.Skempton86}
        Return New Geo.SptCorrelazioneDr() {}
    End Function

    ''' <summary>
    ''' Lists all five Dr correlations. Any value listed here but missing from the Select in
    ''' ValoreMetodo would fall through to 0.0, so each entry needs a Case there.
    ''' </summary>
    Protected Overrides ReadOnly Property TuttiMetodi As Geo.SptCorrelazioneDr()
        Get
            Return New Geo.SptCorrelazioneDr() {Geo.SptCorrelazioneDr.GibbsHoltz57, Geo.SptCorrelazioneDr.Meyerhof57, Geo.SptCorrelazioneDr.Bazaraa67, Geo.SptCorrelazioneDr.Skempton86, Geo.SptCorrelazioneDr.CubrinowskiIshiara98}
        End Get
    End Property

    ''' <summary>
    ''' Tells the base which parameter these correlations estimate.
    ''' </summary>
    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            Return Geo.Parametro.Dr
        End Get
    End Property

    ''' <summary>
    ''' Name and description are looked up per method in GeoInterpretazione, keeping the text for
    ''' reports outside this class.
    ''' </summary>
    Protected Overrides Function NomeMetodo(ByVal m As Geo.SptCorrelazioneDr) As String
        Return GeoInterpretazione.SptDrNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.SptCorrelazioneDr, ByVal rel As IRelInsTesti)
        GeoInterpretazione.SptDrDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' Evaluates one correlation m at reading i. The depth, the soil at that depth, the vertical
    ''' stress and the blow count are computed first. The Case for m then picks which of them to
    ''' feed to the GeoInterpretazione formula.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneDr, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' prova(i) is taken as the depth z. The soil and the stress are both looked up at this
        ' same z.
        Dim z As Double = prova(i)
        ' ter may be Nothing when TerrenoQuota finds no soil at z. Only the CubrinowskiIshiara98
        ' branch reads it, and that branch guards against Nothing.
        Dim ter As GeoTerreno = TerrenoQuota(str, z)
        Dim s1v As Double = str.TensSigma1v(z)
        ' n is computed for every m, even though Skempton86 and CubrinowskiIshiara98 use other
        ' corrected counts (N160, N78) instead.
        Dim n As Double = GeoInterpretazione.CalcolaNspt(str, prova, i, opz)
        Select Case m
            Case Geo.SptCorrelazioneDr.GibbsHoltz57 : Return GeoInterpretazione.SptDrGibbsHoltz57(n, s1v)
            Case Geo.SptCorrelazioneDr.Meyerhof57 : Return GeoInterpretazione.SptDrMeyerhof57(n, s1v)
            Case Geo.SptCorrelazioneDr.Bazaraa67 : Return GeoInterpretazione.SptDrBazaraa67(n, s1v)
            ' Skempton86 uses only the count from CalcolaN160 and ignores both n and s1v.
            Case Geo.SptCorrelazioneDr.Skempton86 : Return GeoInterpretazione.SptDrSkempton86(GeoInterpretazione.CalcolaN160(str, prova, i, opz))
            ' With no soil at z, D50 is replaced by 0.0. For example, a reading below every layer
            ' still returns a value here rather than failing on ter.D50.
            Case Geo.SptCorrelazioneDr.CubrinowskiIshiara98 : Return GeoInterpretazione.SptDrCubrinowskiIshiara98(GeoInterpretazione.CalcolaN78(str, prova, i, opz), s1v, If(ter Is Nothing, 0.0R, ter.D50))
        End Select
        ' Reached only by an enum value with no Case above. It returns 0.0 instead of raising an
        ' error.
        Return 0.0R
    End Function

    ''' <summary>Calcola Dr nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaDr(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Overload for a whole layer istr, computed with the active methods through the base
        ' CalcolaRisultati.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Dr alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaDr(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneDr, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' Overload for one reading and one method. It calls ValoreMetodo directly, so m is
        ' evaluated whether or not it is active.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiDr(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaDr(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloDr(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    ''' <summary>
    ''' Builds the copy through the copy constructor and returns it as GeoIntSptDr, not as the base
    ''' type.
    ''' </summary>
    Public Function Clone() As GeoIntSptDr
        Return New GeoIntSptDr(Me)
    End Function

    ''' <summary>
    ''' The base's copy hook is routed to Clone, so a copy made through the base is still a
    ''' GeoIntSptDr.
    ''' </summary>
    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.SptCorrelazioneDr, IGeoProvaSPT, GeoInterpretazione.OpzCalcoloSpt)
        Return Clone()
    End Function

End Class
