''' <summary>
''' Interpretazione della prova CPT per il parametro Dr: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntCptDr
    Inherits GeoIntCptMetodi(Of Geo.CptCorrelazioneDr)

    ''' <summary>
    ''' Each instance starts from the base class with its fixed name, and the four Attivo properties
    ''' below read and write the active state of one correlation each through the base Attivo and
    ''' Attiva pair.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntCptDr")
    End Sub

    ''' <summary>
    ''' Copy constructor used by Clone, and so also by CreaCopia when the base class duplicates an
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntCptDr)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Setting this flag is the same as calling Attiva with Schmertmann78, so it stays consistent
    ''' with any base-class code that toggles methods by enum value.
    ''' </summary>
    Public Property Schmertmann78Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneDr.Schmertmann78)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneDr.Schmertmann78, value)
        End Set
    End Property

    Public Property Lancellotta83Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneDr.Lancellotta83)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneDr.Lancellotta83, value)
        End Set
    End Property

    Public Property Jamiolkowski85Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneDr.Jamiolkowski85)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneDr.Jamiolkowski85, value)
        End Set
    End Property

    Public Property Baldi86Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneDr.Baldi86)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneDr.Baldi86, value)
        End Set
    End Property

    ''' <summary>Predefinito: Jamiolkowski85 per terre a grana grossa; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.CptCorrelazioneDr()
        ' Only coarse-grained soils get a default, Jamiolkowski85. Every other category gets an
        ' empty array, so no method is proposed for it.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then Return New Geo.CptCorrelazioneDr() {Geo.CptCorrelazioneDr.Jamiolkowski85}
        Return New Geo.CptCorrelazioneDr() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.CptCorrelazioneDr()
        Get
            ' Lists the same four correlations that have an Attivo property and a branch in
            ' ValoreMetodo. Adding a correlation means updating all three places.
            Return New Geo.CptCorrelazioneDr() {Geo.CptCorrelazioneDr.Schmertmann78, Geo.CptCorrelazioneDr.Lancellotta83, Geo.CptCorrelazioneDr.Jamiolkowski85, Geo.CptCorrelazioneDr.Baldi86}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            Return Geo.Parametro.Dr
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.CptCorrelazioneDr) As String
        Return GeoInterpretazione.CptDrNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.CptCorrelazioneDr, ByVal rel As IRelInsTesti)
        GeoInterpretazione.CptDrDescrizione(m, rel)
    End Sub

    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneDr, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' The reading i gives the depth z. The soil, the stress s1v and qc are all taken at that
        ' same depth.
        Dim z As Double = prova(i)
        Dim ter As GeoTerreno = TerrenoQuota(str, z)
        Dim s1v As Double = str.TensSigma1v(z)
        Dim qc As Double = GeoInterpretazione.CalcolaQc(str, prova, i, opz)
        Select Case m
            Case Geo.CptCorrelazioneDr.Schmertmann78 : Return GeoInterpretazione.CptDrSchmertmann78(qc, s1v)
            Case Geo.CptCorrelazioneDr.Lancellotta83 : Return GeoInterpretazione.CptDrLancellotta83(qc, s1v)
            Case Geo.CptCorrelazioneDr.Jamiolkowski85 : Return GeoInterpretazione.CptDrJamiolkowski85(qc, s1v)
            ' Baldi86 alone gets two-thirds of s1v, so s1v = 90 passes 60. Its last argument is 1
            ' only when a soil exists at z with OCR above 1. With no soil found or OCR of 1 or
            ' less, it is 0.
            Case Geo.CptCorrelazioneDr.Baldi86 : Return GeoInterpretazione.CptDrBaldi86(qc, s1v * 2.0R / 3.0R, If(ter IsNot Nothing AndAlso ter.OCR > 1.0R, 1, 0))
        End Select
        ' Any correlation value without a branch above gives 0.
        Return 0.0R
    End Function

    ''' <summary>Calcola Dr nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaDr(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Layer results come from the base CalcolaRisultati, which works from the methods that are
        ' currently active.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Dr alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaDr(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneDr, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Calls ValoreMetodo directly, so m is evaluated even when its Attivo flag is off.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiDr(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaDr(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloDr(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    Public Function Clone() As GeoIntCptDr
        Return New GeoIntCptDr(Me)
    End Function

    ''' <summary>
    ''' The base class gets its copy through Clone, and so through the copy constructor.
    ''' </summary>
    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.CptCorrelazioneDr, IGeoProvaCPT, GeoInterpretazione.OpzCalcoloCpt)
        Return Clone()
    End Function

End Class
