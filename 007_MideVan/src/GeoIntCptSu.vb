''' <summary>
''' Interpretazione della prova CPT per il parametro Su: correlazioni attive e loro parametri.
''' </summary>
<Serializable()> Public NotInheritable Class GeoIntCptSu
    Inherits GeoIntCptMetodi(Of Geo.CptCorrelazioneSu)

    ''' <summary>
    ''' Passes the xml element name used by the base for writing and reading. No method is active
    ''' and no coefficient is stored until one is set.
    ''' </summary>
    Public Sub New()
        MyBase.New("GeoIntCptSu")
    End Sub

    ''' <summary>
    ''' Copy constructor. Flags and coefficients are copied into new dictionaries, so the two
    ''' instances can change independently.
    ''' </summary>
    Public Sub New(ByVal o As GeoIntCptSu)
        MyBase.New(o)
    End Sub

    ''' <summary>
    ''' Flag stored under the enum value. An unset correlation reads as False.
    ''' </summary>
    Public Property Agi77Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneSu.Agi77)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneSu.Agi77, value)
        End Set
    End Property

    Public Property Baligh80Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneSu.Baligh80)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneSu.Baligh80, value)
        End Set
    End Property

    Public Property Senneset82Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneSu.Senneset82)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneSu.Senneset82, value)
        End Set
    End Property

    Public Property Karlsrud96Attivo As Boolean
        Get
            Return Attivo(Geo.CptCorrelazioneSu.Karlsrud96)
        End Get
        Set(ByVal value As Boolean)
            Attiva(Geo.CptCorrelazioneSu.Karlsrud96, value)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored value, or 0.5 when nothing was stored. The key string is also
    ''' the xml "nome" attribute, so renaming it makes previously saved values fall back to the
    ''' default.
    ''' </summary>
    Public Property Agi77CoeMinMax As Double
        Get
            Return CDbl(Parametro("Agi77CoeMinMax", 0.5R))
        End Get
        Set(ByVal value As Double)
            ' Once set, the value is stored even when it equals the default, so it then counts in
            ' Equals and is written to xml.
            ImpostaParametro("Agi77CoeMinMax", value)
        End Set
    End Property

    Public Property Baligh80Nk As Double
        Get
            ' Returns 15 until a value is stored under "Baligh80Nk".
            Return CDbl(Parametro("Baligh80Nk", 15.0R))
        End Get
        Set(ByVal value As Double)
            ImpostaParametro("Baligh80Nk", value)
        End Set
    End Property

    Public Property Senneset82Nke As Double
        Get
            ' Returns 9 until a value is stored under "Senneset82Nke".
            Return CDbl(Parametro("Senneset82Nke", 9.0R))
        End Get
        Set(ByVal value As Double)
            ImpostaParametro("Senneset82Nke", value)
        End Set
    End Property

    Public Property Karlsrud96CoeMinMax As Double
        Get
            ' Returns 0.5 until a value is stored under "Karlsrud96CoeMinMax". The key is separate
            ' from the Agi77 one, so the two coefficients are set independently.
            Return CDbl(Parametro("Karlsrud96CoeMinMax", 0.5R))
        End Get
        Set(ByVal value As Double)
            ImpostaParametro("Karlsrud96CoeMinMax", value)
        End Set
    End Property

    ''' <summary>Predefinito: Agi77 per terre a grana fine; nessun metodo per le altre categorie.</summary>
    Protected Overrides Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As Geo.CptCorrelazioneSu()
        ' ImpostaPredefinito has already switched every method off. Only fine-grained soil gets
        ' Agi77, and every other category is left with no Su correlation.
        If cat = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then Return New Geo.CptCorrelazioneSu() {Geo.CptCorrelazioneSu.Agi77}
        Return New Geo.CptCorrelazioneSu() {}
    End Function

    Protected Overrides ReadOnly Property TuttiMetodi As Geo.CptCorrelazioneSu()
        Get
            ' This order sets the order of the table columns, the report paragraphs and the xml
            ' "metodo" elements.
            Return New Geo.CptCorrelazioneSu() {Geo.CptCorrelazioneSu.Agi77, Geo.CptCorrelazioneSu.Baligh80, Geo.CptCorrelazioneSu.Senneset82, Geo.CptCorrelazioneSu.Karlsrud96}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParametroStimato As Geo.Parametro
        Get
            Return Geo.Parametro.Su
        End Get
    End Property

    Protected Overrides Function NomeMetodo(ByVal m As Geo.CptCorrelazioneSu) As String
        Return GeoInterpretazione.CptSuNome(m)
    End Function

    Protected Overrides Sub DescrizioneMetodo(ByVal m As Geo.CptCorrelazioneSu, ByVal rel As IRelInsTesti)
        GeoInterpretazione.CptSuDescrizione(m, rel)
    End Sub

    ''' <summary>
    ''' All inputs are worked out for every reading, whichever method is asked for. The coefficients
    ''' are read from the parameter dictionary on each call, so a change takes effect on the next
    ''' calculation. An unhandled enum value returns 0.
    ''' </summary>
    Protected Overrides Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneSu, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        Dim z As Double = prova(i)
        ' This uses TensSigmav, where the Fi and Vs correlations use TensSigma1v.
        Dim sv As Double = str.TensSigmav(z)
        Dim qc As Double = GeoInterpretazione.CalcolaQc(str, prova, i, opz)
        Dim qt As Double = GeoInterpretazione.CalcolaQt(str, prova, i, opz)
        ' u2 is read from the test through Geo.U2Ind. Only Senneset82 and Karlsrud96 use it.
        Dim u2 As Double = Geo.U2Ind(prova, i)
        Select Case m
            Case Geo.CptCorrelazioneSu.Agi77 : Return GeoInterpretazione.CptSuAgi77(qc, Agi77CoeMinMax)
            Case Geo.CptCorrelazioneSu.Baligh80 : Return GeoInterpretazione.CptSuBaligh80(qc, sv, Baligh80Nk)
            Case Geo.CptCorrelazioneSu.Senneset82 : Return GeoInterpretazione.CptSuSenneset82(qt, u2, Senneset82Nke)
            ' The third argument is (u2 - TensPressNeut(z)) / (qt - sv), set to 0 when qt equals
            ' sv to avoid dividing by zero. Example: u2 = 300, TensPressNeut = 100, qt = 1200 and
            ' sv = 200 give 200 / 1000 = 0.2.
            Case Geo.CptCorrelazioneSu.Karlsrud96 : Return GeoInterpretazione.CptSuKarlsrud96(qt, u2, If(qt - sv <> 0.0R, (u2 - str.TensPressNeut(z)) / (qt - sv), 0.0R), Karlsrud96CoeMinMax)
        End Select
        Return 0.0R
    End Function

    ''' <summary>Calcola Su nello strato istr con tutti i metodi attivi.</summary>
    Public Function CalcolaSu(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        ' Runs each active correlation over the readings of stratum istr. Methods that are not
        ' active are left out of the result.
        Return CalcolaRisultati(str, istr, prova, opz)
    End Function

    ''' <summary>Calcola Su alla lettura i della prova con il metodo m.</summary>
    Public Function CalcolaSu(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal m As Geo.CptCorrelazioneSu, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Evaluates m even when it is not active.
        Return ValoreMetodo(str, prova, i, m, opz)
    End Function

    Public Sub RelazioneMetodiSu(ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' Writes one titled paragraph per active method, in the order of TuttiMetodi.
        ScriviRelazioneMetodi(orl)
    End Sub

    Public Sub TabellaSu(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' The table has one row per reading inside stratum istr, with columns z, qc and one column
        ' per active method.
        ScriviTabella(str, istr, prova, opz, orl)
    End Sub

    Public Sub RelazioneCalcoloSu(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcolo, ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        ' The statistics come from ris. A method active now but absent from ris prints an empty
        ' StatIndici and characteristic values of 0.
        ScriviRelazioneCalcolo(ris, orl)
    End Sub

    Public Function Clone() As GeoIntCptSu
        ' CreaCopia returns this, so ICloneable.Clone on the base gives a GeoIntCptSu.
        Return New GeoIntCptSu(Me)
    End Function

    Protected Overrides Function CreaCopia() As GeoIntMetodi(Of Geo.CptCorrelazioneSu, IGeoProvaCPT, GeoInterpretazione.OpzCalcoloCpt)
        Return Clone()
    End Function

End Class
