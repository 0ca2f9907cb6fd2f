''' <summary>
''' Interpretazione della prova SPT per il parametro Su: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntSptSu
    Inherits GeoIntSptMetodi(Of Geo.SptCorrelazioneSu)

    ''' <summary>
    ''' Passes "GeoIntSptSu" to the base constructor, like the sibling classes do with their own
    ''' names.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntSptSu")
    End Sub

    ''' <summary>
    ''' This copy constructor forwards the source to the base. Clone builds copies through it.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntSptSu)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Boolean view over the active set: the getter uses Attivo and the setter uses Attiva with
    ''' TerzaghiPeck48. The next two properties do the same for their own values.
    ''' </summary>
    Public Property TerzaghiPeck48Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneSu.TerzaghiPeck48)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneSu.TerzaghiPeck48, value)
        End Set
    End Property

    Public Property TerzaghiPeck67Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneSu.TerzaghiPeck67)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneSu.TerzaghiPeck67, value)
        End Set
    End Property

    Public Property Stroud74Attivo As Boolean
        Get
            Return Attivo(Geo.SptCorrelazioneSu.Stroud74)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.SptCorrelazioneSu.Stroud74, value)
        End Set
    End Property

    ''' <summary>
    ''' An option used only by TerzaghiPeck67. It is kept through the base under the key
    ''' "TerzaghiPeck67CoeMinMax", with 0.5 passed to Parametro as the default and the result
    ''' converted with CDbl.
    ''' </summary>
    Public Property TerzaghiPeck67CoeMinMax As Double
        Get
            Return CDbl(Parametro("TerzaghiPeck67CoeMinMax", 0.5R))
        End Get
        Set(ByVal value As Double)
            ImpostaParametro("TerzaghiPeck67CoeMinMax", value)
        End Set
    End Property

    ''' <summary>Predefinito: Stroud74 per terre a grana fine; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.SptCorrelazioneSu()
        ' Unlike the Dr and Fi classes, the default here is for TerraAGranaFine (Stroud74).
        ' Coarse-grained and all other categories get an empty array.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then Return New Geo.SptCorrelazioneSu() {Geo.SptCorrelazioneSu.Stroud74}
        Return New Geo.SptCorrelazioneSu() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.SptCorrelazioneSu()
        Get
            ' Lists all three Su correlations. Each one has a Case in ValoreMetodo.
            Return New Geo.SptCorrelazioneSu() {Geo.SptCorrelazioneSu.TerzaghiPeck48, Geo.SptCorrelazioneSu.TerzaghiPeck67, Geo.SptCorrelazioneSu.Stroud74}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            ' Tells the base that these correlations estimate Su.
            Return Geo.Parametro.Su
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.SptCorrelazioneSu) As String
        ' Name and description come from GeoInterpretazione for the given method.
        Return GeoInterpretazione.SptSuNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.SptCorrelazioneSu, ByVal rel As IRelInsTesti)
        GeoInterpretazione.SptSuDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' Evaluates Su for method m at reading i. No stress is computed here, since none of the three
    ''' correlations takes one. n feeds all of them, and only Stroud74 also needs the soil at z.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneSu, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim z As Double = prova(i)
        ' ter may be Nothing when no soil is found at z. Only the Stroud74 branch reads it, and it
        ' guards that case.
        Dim ter As GeoTerreno = TerrenoQuota(str, z)
        Dim n As Double = GeoInterpretazione.CalcolaNspt(str, prova, i, opz)
        Select Case m
            Case Geo.SptCorrelazioneSu.TerzaghiPeck48 : Return GeoInterpretazione.SptSuTerzaghiPeck48(n)
            ' TerzaghiPeck67 combines n with the stored TerzaghiPeck67CoeMinMax option, so editing
            ' that property changes only this branch.
            Case Geo.SptCorrelazioneSu.TerzaghiPeck67 : Return GeoInterpretazione.SptSuTerzaghiPeck67(n, TerzaghiPeck67CoeMinMax)
            ' Stroud74 receives Wl − Wp of the soil at z, or 0.0 without a soil. For example, Wl
            ' 45 and Wp 20 pass 25.
            Case Geo.SptCorrelazioneSu.Stroud74 : Return GeoInterpretazione.SptSuStroud74(n, If(ter Is Nothing, 0.0R, ter.Wl - ter.Wp))
        End Select
        ' Fallback for an enum value with no Case. It returns 0.0.
        Return 0.0R
    End Function

    ''' <summary>Calcola Su nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaSu(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Overload for a whole layer istr, computed through the base CalcolaRisultati.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Su alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaSu(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal m As Geo.SptCorrelazioneSu, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' Overload for one reading and one method. It calls ValoreMetodo directly, regardless of
        ' whether m is active.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiSu(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaSu(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloSu(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    ''' <summary>
    ''' Copies through the copy constructor and returns the concrete type.
    ''' </summary>
    Public Function Clone() As GeoIntSptSu
        Return New GeoIntSptSu(Me)
    End Function

    ''' <summary>
    ''' The base's copy hook returns Clone, so copies keep the GeoIntSptSu type.
    ''' </summary>
    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.SptCorrelazioneSu, IGeoProvaSPT, GeoInterpretazione.OpzCalcoloSpt)
        Return Clone()
    End Function

End Class
