''' <summary>
''' Interpretazione della prova CPT per il parametro Vs: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntCptVs
    Inherits GeoIntCptMetodi(Of Geo.CptCorrelazioneVs)

    ''' <summary>
    ''' Passes the xml element name used by the base. No method is active until one is set.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntCptVs")
    End Sub

    ''' <summary>
    ''' Copy constructor. The flags are copied into a new dictionary.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntCptVs)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Flag stored under the enum value. An unset flag reads as False.
    ''' </summary>
    Public Property RixStokoe92Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneVs.RixStokoe92)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneVs.RixStokoe92, value)
        End Set
    End Property

    ''' <summary>Predefinito: RixStokoe92 per terre a grana grossa; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.CptCorrelazioneVs()
        ' ImpostaPredefinito has already switched every method off. Only coarse-grained soil
        ' activates RixStokoe92, and every other category is left with no Vs method.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then Return New Geo.CptCorrelazioneVs() {Geo.CptCorrelazioneVs.RixStokoe92}
        Return New Geo.CptCorrelazioneVs() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.CptCorrelazioneVs()
        Get
            ' A single correlation, so the table has at most one method column.
            Return New Geo.CptCorrelazioneVs() {Geo.CptCorrelazioneVs.RixStokoe92}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            Return Geo.Parametro.Vs
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.CptCorrelazioneVs) As String
        Return GeoInterpretazione.CptVsNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.CptCorrelazioneVs, ByVal rel As IRelInsTesti)
        GeoInterpretazione.CptVsDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' RixStokoe92 takes three inputs: qc at reading i, the Gt of the soil at the reading's depth,
    ''' and TensSigma1v at that depth. An unhandled enum value returns 0.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneVs, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        Dim z As Double = prova(i)
        ' TerrenoQuota returns Nothing when the depth lies outside every stratum.
        Dim ter As GeoTerreno = TerrenoQuota(str, z)
        Dim s1v As Double = str.TensSigma1v(z)
        Dim qc As Double = GeoInterpretazione.CalcolaQc(str, prova, i, opz)
        Select Case m
            ' With no soil found at z, Gt is passed as 0 instead of raising a null reference
            ' error.
            Case Geo.CptCorrelazioneVs.RixStokoe92 : Return GeoInterpretazione.CptVsRixStokoe92(qc, If(ter Is Nothing, 0.0R, ter.Gt), s1v)
        End Select
        Return 0.0R
    End Function

    ''' <summary>Calcola Vs nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaVs(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Only active methods are calculated. With RixStokoe92 off, the result is empty.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Vs alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaVs(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneVs, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Evaluates m even when it is not active.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiVs(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' Writes one paragraph per active method.
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaVs(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' The table has one row per reading inside stratum istr, with columns z, qc and one column
        ' per active method.
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloVs(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' Prints the statistics held in ris for the methods active now.
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    Public Function Clone() As GeoIntCptVs
        ' CreaCopia returns this, so ICloneable.Clone on the base gives a GeoIntCptVs.
        Return New GeoIntCptVs(Me)
    End Function

    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.CptCorrelazioneVs, IGeoProvaCPT, GeoInterpretazione.OpzCalcoloCpt)
        Return Clone()
    End Function

End Class
