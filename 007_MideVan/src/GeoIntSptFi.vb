''' <summary>
''' Interpretazione della prova SPT per il parametro Fi: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntSptFi
    Inherits GeoIntSptMetodi(Of Geo.SptCorrelazioneFi)

    ''' <summary>
    ''' Passes "GeoIntSptFi" to the base constructor, as each sibling class passes its own name.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntSptFi")
    End Sub

    ''' <summary>
    ''' This copy constructor forwards the source to the base. Clone builds copies through it.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntSptFi)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Each ...Attivo property has no field of its own. It reads the flag with Attivo and writes it
    ''' with Attiva, using its own SptCorrelazioneFi value.
    ''' </summary>
    Public Property DeMello71Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.DeMello71)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.DeMello71, value)
        End Set
    End Property

    Public Property PeckHansonThornburn74Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.PeckHansonThornburn74)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.PeckHansonThornburn74, value)
        End Set
    End Property

    Public Property Schmertmann75Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.Schmertmann75)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.Schmertmann75, value)
        End Set
    End Property

    Public Property Mitchell78Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.Mitchell78)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.Mitchell78, value)
        End Set
    End Property

    Public Property ShioiFukuniRbs82Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.ShioiFukuniRbs82)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.ShioiFukuniRbs82, value)
        End Set
    End Property

    Public Property ShioiFukuniJnr82Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.ShioiFukuniJnr82)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.ShioiFukuniJnr82, value)
        End Set
    End Property

    Public Property HatanakaUchida96Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneFi.HatanakaUchida96)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneFi.HatanakaUchida96, value)
        End Set
    End Property

    ''' <summary>
    ''' A numeric option used only by HatanakaUchida96. It is stored through the base under the key
    ''' "HatanakaUchida96CoeMinMax", and 0.5 is passed as the default to Parametro. The getter
    ''' converts the result with CDbl, and the key string must match exactly in the getter and the
    ''' setter.
    ''' </summary>
    Public Property HatanakaUchida96CoeMinMax As Double
        Get
            Return CDbl(Parametro("HatanakaUchida96CoeMinMax", 0.5R))
        End Get
        Set(ByVal value As Double)
            ImpostaParametro("HatanakaUchida96CoeMinMax", value)
        End Set
    End Property

    ''' <summary>Predefinito: Schmertmann75 per terre a grana grossa; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.SptCorrelazioneFi()
        ' Only TerraAGranaGrossa gets a default (Schmertmann75). Any other category gets an empty
        ' array, never Nothing.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then Return New Geo.SptCorrelazioneFi() {Geo.SptCorrelazioneFi.Schmertmann75}
        Return New Geo.SptCorrelazioneFi() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.SptCorrelazioneFi()
        Get
            ' Lists all seven Fi correlations. Each of them has its own Case in ValoreMetodo, and
            ' an unlisted value there would give 0.0.
            Return New Geo.SptCorrelazioneFi() {Geo.SptCorrelazioneFi.DeMello71, Geo.SptCorrelazioneFi.PeckHansonThornburn74, Geo.SptCorrelazioneFi.Schmertmann75, Geo.SptCorrelazioneFi.Mitchell78, Geo.SptCorrelazioneFi.ShioiFukuniRbs82, Geo.SptCorrelazioneFi.ShioiFukuniJnr82, Geo.SptCorrelazioneFi.HatanakaUchida96}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            ' Tells the base that these correlations estimate Fi.
            Return Geo.Parametro.Fi
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.SptCorrelazioneFi) As String
        ' Name and report description come from GeoInterpretazione, keyed by the method.
        Return GeoInterpretazione.SptFiNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.SptCorrelazioneFi, ByVal rel As IRelInsTesti)
        GeoInterpretazione.SptFiDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' Evaluates Fi for method m at reading i. Unlike the Dr and Vs classes, this one never looks
    ''' up the soil at z, so no correlation here depends on soil properties. Only stress and blow
    ''' counts are used.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneFi, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim z As Double = prova(i)
        ' s1v is read at the depth of the reading. DeMello71, Schmertmann75, Mitchell78 and
        ' HatanakaUchida96 use it.
        Dim s1v As Double = str.TensSigma1v(z)
        ' n is computed for every m, including PeckHansonThornburn74 and HatanakaUchida96, which
        ' use other corrected counts.
        Dim n As Double = GeoInterpretazione.CalcolaNspt(str, prova, i, opz)
        Select Case m
            Case Geo.SptCorrelazioneFi.DeMello71 : Return GeoInterpretazione.SptFiDeMello71(n, s1v)
            ' PeckHansonThornburn74 takes only the count from CalcolaN160; n and s1v play no part
            ' in it.
            Case Geo.SptCorrelazioneFi.PeckHansonThornburn74 : Return GeoInterpretazione.SptFiPeckHansonThornburn74(GeoInterpretazione.CalcolaN160(str, prova, i, opz))
            Case Geo.SptCorrelazioneFi.Schmertmann75 : Return GeoInterpretazione.SptFiSchmertmann75(n, s1v)
            Case Geo.SptCorrelazioneFi.Mitchell78 : Return GeoInterpretazione.SptFiMitchell78(n, s1v)
            ' The two ShioiFukuni variants depend on n alone, so for them the stress at z has no
            ' effect.
            Case Geo.SptCorrelazioneFi.ShioiFukuniRbs82 : Return GeoInterpretazione.SptFiShioiFukuniRbs82(n)
            Case Geo.SptCorrelazioneFi.ShioiFukuniJnr82 : Return GeoInterpretazione.SptFiShioiFukuniJnr82(n)
            ' HatanakaUchida96 takes N78, s1v and the stored option HatanakaUchida96CoeMinMax.
            ' Changing that property therefore changes this result and nothing else.
            Case Geo.SptCorrelazioneFi.HatanakaUchida96 : Return GeoInterpretazione.SptFiHatanakaUchida96(GeoInterpretazione.CalcolaN78(str, prova, i, opz), s1v, HatanakaUchida96CoeMinMax)
        End Select
        ' Fallback for an enum value with no Case. It returns 0.0 rather than throwing.
        Return 0.0R
    End Function

    ''' <summary>Calcola Fi nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaFi(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Overload for a whole layer istr, computed through the base CalcolaRisultati.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Fi alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaFi(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneFi, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' Overload for one reading and one method. It calls ValoreMetodo directly, so the active
        ' flags are not consulted.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiFi(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaFi(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloFi(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    ''' <summary>
    ''' Copies through the copy constructor and returns the concrete type.
    ''' </summary>
    Public Function Clone() As GeoIntSptFi
        Return New GeoIntSptFi(Me)
    End Function

    ''' <summary>
    ''' Routes the base's copy hook to Clone, so base-level copies keep the GeoIntSptFi type.
    ''' </summary>
    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.SptCorrelazioneFi, IGeoProvaSPT, GeoInterpretazione.OpzCalcoloSpt)
        Return Clone()
    End Function

End Class
