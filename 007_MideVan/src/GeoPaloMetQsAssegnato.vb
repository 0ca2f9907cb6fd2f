' Implements a lateral pile resistance method in which the limit side friction and the sd/D ratio
' for deformation limit states, each for compression and for tension, are fixed input values and
' are not derived from soil data. The four private fields are set by the constructors, the
' properties, Imposta or XML reading. CalcolaFs copies the friction pair into dp.Portate.QsDati
' for one qc index, and CalcolaSDMobil fills the SD arrays. CalcolaQs chains the base class's
' three summation passes in order. Controlla flags negative inputs, and Equals and the XML pair
' cover all four values plus the base state.
Imports System.Xml

<Serializable()> _
Public NotInheritable Class GeoPaloMetQsAssegnato
    Inherits GeoPaloMetQs
    Private m_fsc As Double        ' attrito laterale compressione limite
    Private m_fst As Double        ' attrito laterale trazione limite
    Private m_sdc As Double        ' rapporto sd/D a compressione limite per stati limite di deformazione
    Private m_sdt As Double        ' rapporto sd/D a trazione limite per stati limite di deformazione

    Public Overloads Shared Function Nome() As String
        Return "Assegnato"
    End Function
    Public Overloads Shared Function Descrizione() As String
        Return "Il valore della portata laterale è assegnato a priori."
    End Function
    ''' <summary>
    ''' Adds the shared description text to the given report container as a new paragraph.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim p As New RelEParagrafo(rl)
        p.Inserisci(Descrizione())
    End Sub
    ''' <summary>
    ''' Both overloads ignore their arguments and return Indicato, so pile type and soil or rock
    ''' class never make this method unsuitable.
    ''' </summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.Indicato
    End Function
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.Indicato
    End Function
    ''' <summary>
    ''' Defaults are 0.1 for both frictions and 0.005 for both sd/D ratios, whereas Imposta sets the
    ''' frictions to 0 instead.
    ''' </summary>
    Public Sub New()
        Me.New(0.1, 0.1, 0.005, 0.005)
    End Sub
    ''' <summary>
    ''' Values are stored without validation, so negative inputs are accepted here and only reported
    ''' later by Controlla.
    ''' </summary>
    Public Sub New(ByVal fsc As Double, ByVal fst As Double, ByVal sdc As Double, ByVal sdt As Double)
        m_fsc = fsc
        m_fst = fst
        m_sdc = sdc
        m_sdt = sdt
    End Sub

    '''''''''''''''''''''''''''''
    '''' Copy constructors ''''''
    '''''''''''''''''''''''''''''
    'NOTA: Se non si definisce il copy constructor, il compilatore ne crea uno vuoto che lascia
    '      tutti i costruttori delle classi derivate in stato non costruito.
    '      Questo produce una serie di warning BC42016 sulla classe base e un errore di compilazione
    '      in quelle derivate.
    '      Se non definito nelle classi derivate, si utilizza il costruttore senza parametri.
    Public Sub New(ByVal m As GeoPaloMetQsAssegnato)
        ' The base state is copied first, then the four fields, giving an independent duplicate;
        ' Clone relies on this constructor.
        MyBase.New(m)
        m_fsc = m.m_fsc
        m_fst = m.m_fst
        m_sdc = m.m_sdc
        m_sdt = m.m_sdt
    End Sub

    '''''''''''''''''''
    '''' Proprieta'
    '''''''''''''''''''

    Public Property AttritoCompLim() As Double
        Get
            Return m_fsc
        End Get
        Set(ByVal fsc As Double)
            ' The setters accept any value, including negatives, which are left for Controlla to
            ' report.
            m_fsc = fsc
        End Set
    End Property

    Public Property AttritoTrazLim() As Double
        Get
            Return m_fst
        End Get
        Set(ByVal fst As Double)
            m_fst = fst
        End Set
    End Property

    Public Property RapportoSDCompLim() As Double
        Get
            Return m_sdc
        End Get
        Set(ByVal sdc As Double)
            m_sdc = sdc
        End Set
    End Property

    Public Property RapportoSDTrazLim() As Double
        Get
            Return m_sdt
        End Get
        Set(ByVal sdt As Double)
            m_sdt = sdt
        End Set
    End Property

    ''''''''''''''''''
    '''' METODI
    ''''''''''''''''''
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        'Prima controllo che non sia liquefacibile
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Azzera calcoli precedenti
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc) = 0
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(0, iqc) = 0
        End If
        ' The slot is zeroed before the liquefaction test, so a liquefiable qc ends with zero
        ' friction in both directions and still returns True, because zero resistance is a valid
        ' result. When QcStratoInd(iqc) is negative, nothing is written at all.
        If Not dp.QcLiqOk(iqc) Then
            If rel IsNot Nothing Then
                Dim p As New RelEParagrafo(rel.Relazione)
                p.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        ' Attrito limite laterale
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Attrito limite assegnato
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc) = m_fsc
            ' Writes into the same (layer, ida) slot that was zeroed above, so earlier results are
            ' replaced by the assigned pair.
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(0, iqc) = m_fst

            ' Scrive in relazione
            If rel IsNot Nothing Then
                ' Only the compression friction goes into the report, converted to the stress unit
                ' chosen by rel.UMConvenzioni; the tension value is stored but not reported.
                Dim otx As UMis.OpzTesto = UMis.OpzTesto.Predefinito
                Dim prl As New RelEParagrafo(rel.Relazione)
                prl.Inserisci("L'attrito laterale assegnato vale ")
                prl.Inserisci(m_fsc, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, otx)
                prl.Inserisci(".")
            End If
        End If
        ' Also reached when the qc index has no associated layer, in which case nothing is stored.
        Return True
    End Function

    ''' <summary>
    ''' The passes must run in this order. Pass one returns the fs_rq index that passes two and
    ''' three consume, and a negative fs_rq means failure. Each pass aborts the whole calculation on
    ''' failure.
    ''' </summary>
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Prima passata: carichi limite con fs indicati (1 e minimi se soggetto a requisiti RIC)
        Dim fs_rq As Integer = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Assegnato, 0, fsic, orel, eer)
        If fs_rq < 0 Then Return False

        ' Seconda passata: CalcolaQc non idonei e fs=1 aventi Qc adiacenti idonei
        If CalcolaQsConSommaFs2(dp, ist, fs_rq, fsic, orel, eer) = False Then Return False

        ' Terza passata: indicazione, abbattimenti e somme in base al Cu idoneo
        If CalcolaQsConSommaFs3(dp, ist, fs_rq, fsic, orel, eer) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Gives every Cu entry of layer ist and case ida the same constant ratios. For example, with
    ''' CuNumero = 3 and m_sdc = 0.005, SDc(0), SDc(1) and SDc(2) all become 0.005. With CuNumero =
    ''' 0 the loop does nothing, and the method still returns True.
    ''' </summary>
    Protected Overrides Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' In caso di cedimento limite
        ' uso il valore di input, associato ad ogni portata Qc
        For j As Integer = 0 To dp.Portate.QsDati(ist, ida).CuNumero - 1
            dp.Portate.QsDati(ist, ida).SDc(j) = m_sdc
            dp.Portate.QsDati(ist, ida).SDt(j) = m_sdt
        Next
        Return True
    End Function

    ''' <summary>
    ''' The method name is always written to the report first. A missing soil gives an error that
    ''' uses a 1-based layer number (ist = 0 is reported as layer 1) and returns NonIndicato.
    ''' Otherwise the shared overload decides, and it returns Indicato.
    ''' </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        ' Metodo di calcolo
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)
        Dim mci As Geo.MCalIndicazione

        ' Carattere di indicazione del metodo
        Dim trt As GeoTerreno = dp.StTerreno(ist)
        If trt Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", _
                                                 ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        mci = Indicato(dp.Palo.Tipo, trt.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(mci, rl)
        Return mci
    End Function

    ''' <summary>
    ''' Ignores dp, ist and liv, and resets the frictions to 0 and the ratios to 0.005.
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        m_fsc = 0
        m_fst = 0
        m_sdc = 0.005
        m_sdt = 0.005
    End Sub

    ''' <summary>
    ''' When ns is True the bare name is returned; otherwise it is wrapped as Metodo "Assegnato".
    ''' </summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If
    End Function
    ''' <summary>
    ''' When ino is True the name and a period are prefixed, giving "Assegnato. " followed by the
    ''' description.
    ''' </summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then
            Return Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
    End Function
    ''' <summary>
    ''' Counts only the errors added by this call, by comparing NumeroErrori before and after. Zero
    ''' is accepted and only strictly negative values are flagged. For example, fsc = -1 and sdt =
    ''' -0.01 give a return of 2.
    ''' </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Dim nerr_i As Integer = aee.NumeroErrori
        If m_fsc < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Attrito limite negativo", Nothing, aee)
        End If
        If m_fst < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Attrito limite negativo", Nothing, aee)
        End If
        If m_sdc < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Cedimento negativo", Nothing, aee)
        End If
        If m_sdt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Cedimento negativo", Nothing, aee)
        End If
        Return aee.NumeroErrori - nerr_i
    End Function
    Public Overrides Function Clone() As GeoPaloMetQs
        Return New GeoPaloMetQsAssegnato(Me)
    End Function
    ''' <summary>
    ''' Base equality is checked first. The four fields are then compared as exact Doubles with no
    ''' tolerance, so any difference in the stored value counts as unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetQsAssegnato Then Return False
        Dim pm As GeoPaloMetQsAssegnato = DirectCast(obj, GeoPaloMetQsAssegnato)

        If m_fsc <> pm.m_fsc Then Return False
        If m_fst <> pm.m_fst Then Return False
        If m_sdc <> pm.m_sdc Then Return False
        If m_sdt <> pm.m_sdt Then Return False

        Return True
    End Function
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsAssegnato, ByVal b As GeoPaloMetQsAssegnato) As Boolean
        ' When the left operand is Nothing, the result is True only if the right one is Nothing too.
        If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
        ' A non-Nothing left operand is handed to Equals, which also handles a Nothing right
        ' operand.
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsAssegnato, ByVal b As GeoPaloMetQsAssegnato) As Boolean
        ' Defined as the negation of =, so the Nothing cases mirror those of =.
        Return Not (a = b)
    End Operator

    ''' <summary>
    ''' The fields are written as attributes before the base class writes its content, since an
    ''' XmlWriter accepts attributes only before child content. XmlConvert produces
    ''' culture-invariant text that ConvertiDaXml parses back, and ConvertiDaXml requires the
    ''' version "1.0" written here.
    ''' </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' Elemento iniziale
        wrt.WriteStartElement("GeoPaloMetQsAssegnato", ns_uri)
        ' Versione
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Campi
        wrt.WriteAttributeString("fsc", ns_uri, XmlConvert.ToString(m_fsc))
        wrt.WriteAttributeString("fst", ns_uri, XmlConvert.ToString(m_fst))
        wrt.WriteAttributeString("sdc", ns_uri, XmlConvert.ToString(m_sdc))
        wrt.WriteAttributeString("sdt", ns_uri, XmlConvert.ToString(m_sdt))

        ' Classe base
        MyBase.ConvertiInXml(wrt, ns_uri)

        ' Elemento finale
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' The reader must be positioned on the GeoPaloMetQsAssegnato start element, and versione must
    ''' be its first attribute, otherwise an exception is thrown.
    ''' </summary>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsAssegnato" Then _
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsAssegnato", rdr.LocalName)

        ' Legge gli attributi
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsAssegnato", "versione")
        If rdr.Value <> "1.0" Then _
            Throw New ErrXmlConvVersioneException("GeoPaloMetQsAssegnato", rdr.Value)

        ' The loop starts on the versione attribute, which matches no Case. Unknown attributes are
        ' ignored, and a missing field attribute leaves that field's current value unchanged.
        Do
            Select Case rdr.LocalName
                Case "fsc" : m_fsc = XmlConvert.ToDouble(rdr.Value)
                Case "fst" : m_fst = XmlConvert.ToDouble(rdr.Value)
                Case "sdc" : m_sdc = XmlConvert.ToDouble(rdr.Value)
                Case "sdt" : m_sdt = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()
        ' Returns the reader to the element so that Depth is measured from the element itself.
        rdr.MoveToElement()

        ' Legge gli elementi
        Dim depth_i As Integer = rdr.Depth
        rdr.Read()
        ' An empty element, or one with no children, ends the reading here.
        If rdr.Depth <= depth_i Then Return

        ' Legge gli elementi interni
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
            ' Skips non-element nodes until the first child element; if the element closes first,
            ' the method returns.
            rdr.Read()
            ' Once a child element is reached, the base class reads its own elements, and
            ' XmlEsciDaElemento skips anything left down to depth_i.
            If rdr.Depth <= depth_i Then Return
        Loop

        ' Aggiunge gli elementi riconosciuti
        MyBase.ConvertiDaXml(rdr, ns_uri)

        ' Elementi non riconosciuti vengono saltati
        XmlConv.XmlEsciDaElemento(rdr, depth_i)
    End Sub
    ''' <summary>
    ''' Builds the qualified element name. For example, "x" gives "x:GeoPaloMetQsAssegnato", and a
    ''' null or empty prefix gives the bare name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetQsAssegnato"
        Return ns_prefix & ":" & "GeoPaloMetQsAssegnato"
    End Function
End Class
