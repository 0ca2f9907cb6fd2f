''' <summary>
''' Interpretazione della prova CPT per il parametro Fi: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntCptFi
    Inherits GeoIntCptMetodi(Of Geo.CptCorrelazioneFi)

    ''' <summary>
    ''' Passes the xml element name that ConvertiInXml writes and ConvertiDaXml requires. A new
    ''' instance has no active methods and no stored parameters.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntCptFi")
    End Sub

    ''' <summary>
    ''' Copy constructor. The base copies the active flags and the parameters into new dictionaries,
    ''' so a change to the copy leaves o unchanged.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntCptFi)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' The flag is kept by enum value in the base's flag dictionary. A correlation that was never
    ''' set reads as False.
    ''' </summary>
    Public Property DurgunogluMitchell75Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneFi.DurgunogluMitchell75)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneFi.DurgunogluMitchell75, value)
        End Set
    End Property

    Public Property RobertsonCampanella83Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneFi.RobertsonCampanella83)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneFi.RobertsonCampanella83, value)
        End Set
    End Property

    ''' <summary>Predefinito: RobertsonCampanella83 per terre a grana grossa; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.CptCorrelazioneFi()
        ' ImpostaPredefinito has already switched every method off. For any category other than
        ' coarse-grained soil, no Fi correlation stays active.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then Return New Geo.CptCorrelazioneFi() {Geo.CptCorrelazioneFi.RobertsonCampanella83}
        Return New Geo.CptCorrelazioneFi() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.CptCorrelazioneFi()
        Get
            ' This order sets the order of the table columns, the report paragraphs and the xml
            ' "metodo" elements.
            Return New Geo.CptCorrelazioneFi() {Geo.CptCorrelazioneFi.DurgunogluMitchell75, Geo.CptCorrelazioneFi.RobertsonCampanella83}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            Return Geo.Parametro.Fi
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.CptCorrelazioneFi) As String
        Return GeoInterpretazione.CptFiNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.CptCorrelazioneFi, ByVal rel As IRelInsTesti)
        GeoInterpretazione.CptFiDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' Both correlations use the same two inputs: qc at reading i, worked out with the CPT options,
    ''' and TensSigma1v of the stratigraphy at the reading's depth. An enum value not handled in the
    ''' Select returns 0.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneFi, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' The default indexer of the test gives the depth of reading i, the same value ZProva
        ' returns.
        Dim z As Double = prova(i)
        Dim s1v As Double = str.TensSigma1v(z)
        Dim qc As Double = GeoInterpretazione.CalcolaQc(str, prova, i, opz)
        Select Case m
            Case Geo.CptCorrelazioneFi.DurgunogluMitchell75 : Return GeoInterpretazione.CptFiDurgunogluMitchell75(qc, s1v)
            Case Geo.CptCorrelazioneFi.RobertsonCampanella83 : Return GeoInterpretazione.CptFiRobertsonCampanella83(qc, s1v)
        End Select
        Return 0.0R
    End Function

    ''' <summary>Calcola Fi nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaFi(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Only active methods are calculated. With none active the result is empty, and its
        ' characteristic values and means read as 0.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Fi alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaFi(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneFi, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Evaluates m even when it is not active, because it calls ValoreMetodo directly instead
        ' of going through ElencoMetodiAttivi.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiFi(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' Writes one paragraph per active method, in the order of TuttiMetodi.
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaFi(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' The table has one row per reading inside stratum istr, with the columns z, qc and then
        ' one column per active method.
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloFi(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' Prints the statistics held in ris for the methods active now. A method active now but
        ' missing from ris is printed from an empty StatIndici, with characteristic values of 0.
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    Public Function Clone() As GeoIntCptFi
        ' Returns the concrete type. CreaCopia uses it so that ICloneable.Clone on the base also
        ' gives a GeoIntCptFi.
        Return New GeoIntCptFi(Me)
    End Function

    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.CptCorrelazioneFi, IGeoProvaCPT, GeoInterpretazione.OpzCalcoloCpt)
        Return Clone()
    End Function

End Class
