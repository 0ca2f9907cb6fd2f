Imports System.Xml

''' <summary>
''' Base comune delle interpretazioni di una prova (SPT o CPT) per un parametro geotecnico:
''' metodi (correlazioni) attivi, parametri dei metodi, calcolo per strato con indici statistici
''' e valori caratteristici, e relazione di calcolo.
''' </summary>
''' <typeparam name="TM">Enumerazione delle correlazioni.</typeparam>
''' <typeparam name="TP">Prova (IGeoProvaSPT o IGeoProvaCPT).</typeparam>
''' <typeparam name="TOp">Opzioni di calcolo della prova.</typeparam>
<Serializable()> Public MustInherit Class GeoIntMetodi(Of TM As Structure, TP, TOp)
    Implements ICloneable, IXmlConvertibile

    ''' <summary>Risultati dell'interpretazione di uno strato, per metodo.</summary>
    <Serializable()> Public NotInheritable Class Risultati
        Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' The three dictionaries are keyed by the integer value of the method enum. Imposta and
        ''' ConvertiDaXml always set all three together, so they share the same keys; the copy
        ''' constructor and Equals rely on this.
        ''' </summary>
        Private m_ind As New Dictionary(Of Integer, StatIndici)
        Private m_c05 As New Dictionary(Of Integer, Double)
        Private m_c95 As New Dictionary(Of Integer, Double)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies key by key, driven by m_ind, and clones each StatIndici. The copy's statistics
        ''' are therefore separate objects from o's.
        ''' </summary>
        Public Sub New(ByVal o As Risultati)
            For Each k As Integer In o.m_ind.Keys
                m_ind(k) = o.m_ind(k).Clone()
                m_c05(k) = o.m_c05(k)
                m_c95(k) = o.m_c95(k)
            Next
        End Sub

        ''' <summary>
        ''' Overwrites any earlier entry for m, so calculating the same method twice keeps only the
        ''' last result.
        ''' </summary>
        Friend Sub Imposta(ByVal m As Integer, ByVal ind As StatIndici, ByVal c05 As Double, ByVal c95 As Double)
            m_ind(m) = ind
            m_c05(m) = c05
            m_c95(m) = c95
        End Sub

        ''' <summary>Indici statistici del metodo m (vuoti se il metodo non è stato calcolato).</summary>
        Public Function IndiciStatistici(ByVal m As TM) As StatIndici
            ' A method that was not calculated gets a new empty StatIndici instead of Nothing. The
            ' report code can then read it without checking.
            Dim k As Integer = Convert.ToInt32(m)
            If m_ind.ContainsKey(k) Then Return m_ind(k)
            Return New StatIndici
        End Function

        ''' <summary>
        ''' Valore caratteristico al 5% del metodo m; con un <see cref="GeoInterpretazione.MetodoSceltaValore"/>
        ''' combina i metodi calcolati: la media (Medio) o il minimo (PiuSevero).
        ''' </summary>
        Public Function Caratteristico05(ByVal m As Object) As Double
            Return Valore(m_c05, m, False)
        End Function

        ''' <summary>
        ''' Valore caratteristico al 95% del metodo m; con un <see cref="GeoInterpretazione.MetodoSceltaValore"/>
        ''' combina i metodi calcolati: la media (Medio) o il massimo (PiuSevero).
        ''' </summary>
        Public Function Caratteristico95(ByVal m As Object) As Double
            Return Valore(m_c95, m, True)
        End Function

        ''' <summary>Media aritmetica del metodo m, o combinata fra i metodi come Caratteristico05.</summary>
        Public Function MediaAritmetica(ByVal m As Object) As Double
            ' Builds a temporary dictionary of means per method, so Valore can pick one method or
            ' combine them exactly as for the characteristic values.
            Dim med As New Dictionary(Of Integer, Double)
            For Each k As Integer In m_ind.Keys
                med(k) = m_ind(k).IndiciPosizione.MediaAritmetica
            Next
            Return Valore(med, m, False)
        End Function

        ''' <summary>
        ''' If m is a MetodoSceltaValore, all stored values are combined: PiuSevero takes the
        ''' maximum when superiore is true and the minimum otherwise, and any other choice takes the
        ''' average. Example: {10, 14} gives 10 for the lower value, 14 for the upper value, and 12
        ''' for the average. Otherwise m is taken as a method enum, and a missing method gives 0.
        ''' </summary>
        Private Shared Function Valore(ByVal d As Dictionary(Of Integer, Double), ByVal m As Object, ByVal superiore As Boolean) As Double
            If TypeOf m Is GeoInterpretazione.MetodoSceltaValore Then
                ' With no calculated method, the result is 0. This also stops Max, Min and
                ' Average, which throw on an empty sequence.
                If d.Count = 0 Then Return 0.0R
                If DirectCast(m, GeoInterpretazione.MetodoSceltaValore) = GeoInterpretazione.MetodoSceltaValore.PiuSevero Then
                    Return If(superiore, d.Values.Max(), d.Values.Min())
                End If
                Return d.Values.Average()
            End If
            Dim k As Integer = Convert.ToInt32(m)
            If d.ContainsKey(k) Then Return d(k)
            Return 0.0R
        End Function

        Public Function Clone() As Risultati
            Return New Risultati(Me)
        End Function

        ''' <summary>Same methods with the same values and characteristic values (as RisultatiSpt/Cpt compare them).</summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Two results are equal when they hold the same methods, the same characteristic
            ' values and the same value sequences in the same order.
            Dim o As Risultati = TryCast(obj, Risultati)
            If o Is Nothing OrElse o.m_ind.Count <> m_ind.Count Then Return False
            For Each k As Integer In m_ind.Keys
                If Not o.m_ind.ContainsKey(k) OrElse o.m_c05(k) <> m_c05(k) OrElse o.m_c95(k) <> m_c95(k) Then Return False
                If Not o.m_ind(k).Valori.SequenceEqual(m_ind(k).Valori) Then Return False
            Next
            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Objects that are equal always have the same number of methods, so this hash stays
            ' consistent with Equals.
            Return m_ind.Count
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' One "metodo" element per calculated method, holding both characteristic values as
            ' attributes and every raw value as a "v" child. The statistics are not written;
            ' ConvertiDaXml rebuilds them from the values.
            wrt.WriteStartElement("GeoIntRisultati", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            For Each k As Integer In m_ind.Keys
                wrt.WriteStartElement("metodo", ns_uri)
                wrt.WriteAttributeString("m", ns_uri, XmlConvert.ToString(k))
                wrt.WriteAttributeString("c05", ns_uri, XmlConvert.ToString(m_c05(k)))
                wrt.WriteAttributeString("c95", ns_uri, XmlConvert.ToString(m_c95(k)))
                For Each v As Double In m_ind(k).Valori
                    wrt.WriteStartElement("v", ns_uri)
                    wrt.WriteString(XmlConvert.ToString(v))
                    wrt.WriteEndElement()
                Next
                wrt.WriteEndElement()
            Next
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' The version check reads only the first attribute, so "versione" must come before any
            ' other attribute.
            If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoIntRisultati") Then Throw New ErrXmlConvNomeElementoException("GeoIntRisultati", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoIntRisultati", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoIntRisultati", rdr.Value)
            rdr.MoveToElement()
            ' Earlier content is discarded before reading, so methods absent from the xml do not
            ' survive.
            m_ind.Clear() : m_c05.Clear() : m_c95.Clear()
            ' An empty element has no end tag. Reading once moves past it, as the non-empty path
            ' does.
            If rdr.IsEmptyElement Then
                rdr.Read()
                Return
            End If
            Dim depth As Integer = rdr.Depth
            Dim k As Integer = -1
            Dim vals As List(Of Double) = Nothing
            rdr.Read()
            ' Walks every node deeper than the root element, which stops on the root's end tag.
            While rdr.Depth > depth
                If rdr.NodeType = XmlNodeType.Element AndAlso rdr.LocalName = "metodo" Then
                    ' A "metodo" start tag stores its characteristic values at once and opens a
                    ' fresh value list. The statistics are filled in later, from that list, when
                    ' the matching end tag is reached.
                    k = XmlConvert.ToInt32(rdr.GetAttribute("m", ns_uri))
                    m_c05(k) = XmlConvert.ToDouble(rdr.GetAttribute("c05", ns_uri))
                    m_c95(k) = XmlConvert.ToDouble(rdr.GetAttribute("c95", ns_uri))
                    vals = New List(Of Double)
                    Dim ind As New StatIndici
                    m_ind(k) = ind
                    ' A self-closing "metodo" has no end tag, so its statistics are calculated
                    ' here on the empty range 0 to -1.
                    If rdr.IsEmptyElement Then ind.Calcola(vals, 0, -1)
                ElseIf rdr.NodeType = XmlNodeType.Text AndAlso vals IsNot Nothing Then
                    ' Text nodes are the contents of the "v" elements and are added to the list of
                    ' the method now open.
                    vals.Add(XmlConvert.ToDouble(rdr.Value))
                ElseIf rdr.NodeType = XmlNodeType.EndElement AndAlso rdr.LocalName = "metodo" AndAlso k >= 0 Then
                    ' At the method's end tag, the statistics are calculated over every collected
                    ' value, from 0 to Count - 1.
                    m_ind(k).Calcola(vals, 0, vals.Count - 1)
                End If
                rdr.Read()
            End While
            ' Lascia il lettore sul nodo che segue l'elemento.
            rdr.Read()
        End Sub

    End Class

    ''' <summary>
    ''' Xml element name of the concrete class. It cannot change after construction.
    ''' </summary>
    Private ReadOnly m_nome As String
    ''' <summary>
    ''' Active flag per method, keyed by the integer value of the enum. A missing key means not
    ''' active.
    ''' </summary>
    Private m_att As New Dictionary(Of Integer, Boolean)
    ''' <summary>
    ''' Coefficients of the methods, by name. Only values set explicitly are stored; the getters of
    ''' the derived classes supply the defaults.
    ''' </summary>
    Private m_par As New Dictionary(Of String, Double)

    ''' <param name="nomeXml">Nome dell'elemento xml della classe derivata.</param>
    Protected Sub New(ByVal nomeXml As String)
        m_nome = nomeXml
    End Sub

    Protected Sub New(ByVal o As GeoIntMetodi(Of TM, TP, TOp))
        m_nome = o.m_nome
        ' New dictionaries, so the copy and the original never share a flag or a parameter.
        m_att = New Dictionary(Of Integer, Boolean)(o.m_att)
        m_par = New Dictionary(Of String, Double)(o.m_par)
    End Sub

#Region "Da definire nelle classi derivate"
    ''' <summary>Tutte le correlazioni, nell'ordine di calcolo e di relazione.</summary>
    Protected MustOverride ReadOnly Property TuttiMetodi As TM()
    ''' <summary>Parametro geotecnico stimato.</summary>
    Protected MustOverride ReadOnly Property ParametroStimato As Geo.Parametro
    Protected MustOverride Function NomeMetodo(ByVal m As TM) As String
    Protected MustOverride Sub DescrizioneMetodo(ByVal m As TM, ByVal rel As IRelInsTesti)
    Protected MustOverride Function OpzioniProva(ByVal opz As GeoInterpretazione.OpzCalcolo) As TOp
    Protected MustOverride Function ZProva(ByVal prova As TP, ByVal i As Integer) As Double
    Protected MustOverride Sub IntervalloProva(ByVal prova As TP, ByVal z0 As Double, ByVal z1 As Double, ByRef i0 As Integer, ByRef i1 As Integer)
    ''' <summary>Valore del parametro con il metodo m alla lettura i della prova.</summary>
    Protected MustOverride Function ValoreMetodo(ByVal str As IGeoSondaggioVerticale, ByVal prova As TP, ByVal i As Integer, ByVal m As TM, ByVal opz As TOp) As Double
    ''' <summary>Dato della prova mostrato in tabella per la lettura i (N o qc).</summary>
    Protected MustOverride Function DatoProva(ByVal str As IGeoSondaggioVerticale, ByVal prova As TP, ByVal i As Integer, ByVal opz As TOp) As Double
    Protected MustOverride ReadOnly Property NomeDatoProva As String
#End Region

#Region "Metodi attivi e parametri"
    ''' <summary>Vero se il metodo m è attivo.</summary>
    Public Function Attivo(ByVal m As TM) As Boolean
        Dim b As Boolean = False
        ' TryGetValue leaves b as False when the key is missing, so an unknown method reads as not
        ' active.
        m_att.TryGetValue(Convert.ToInt32(m), b)
        Return b
    End Function

    Protected Sub Attiva(ByVal m As TM, ByVal at As Boolean)
        m_att(Convert.ToInt32(m)) = at
    End Sub

    ''' <summary>Attiva (at vero) o disattiva tutti i metodi.</summary>
    Public Sub AttivaTutti(ByVal at As Boolean)
        ' Flags only the methods listed in TuttiMetodi. Any other keys already present are left
        ' unchanged.
        For Each m As TM In TuttiMetodi
            Attiva(m, at)
        Next
    End Sub

    ''' <summary>
    ''' Attiva solo i metodi predefiniti per la classe di terreno ct (quelli adatti alla sua
    ''' categoria, vedi MetodiPredefiniti); una categoria senza metodi adatti li lascia tutti spenti.
    ''' </summary>
    Public Sub ImpostaPredefinito(ByVal ct As GeoClasseTerreno)
        ' Switching everything off first makes the default set replace the previous selection
        ' instead of adding to it.
        AttivaTutti(False)
        For Each m As TM In MetodiPredefiniti(ct.Categoria)
            Attiva(m, True)
        Next
    End Sub

    ''' <summary>Metodi attivati da ImpostaPredefinito per una categoria di terreno.</summary>
    Protected Overridable Function MetodiPredefiniti(ByVal cat As GeoClasseTerreno.SUCategoria) As TM()
        Return New TM() {}
    End Function

    ''' <summary>
    ''' Returns the stored value, or the caller's default when the name was never set.
    ''' </summary>
    Protected Function Parametro(ByVal nome As String, ByVal predefinito As Double) As Double
        Dim v As Double
        If m_par.TryGetValue(nome, v) Then Return v
        Return predefinito
    End Function

    Protected Sub ImpostaParametro(ByVal nome As String, ByVal v As Double)
        m_par(nome) = v
    End Sub

    ''' <summary>Numero di metodi attivi.</summary>
    Public Function NumeroMetodiAttivi() As Integer
        Return ElencoMetodiAttivi().Length
    End Function

    ''' <summary>Metodi attivi, nell'ordine di <see cref="TuttiMetodi"/>.</summary>
    Public Function ElencoMetodiAttivi() As TM()
        ' Filtering TuttiMetodi keeps its order and ignores any flag stored for a value outside
        ' that list.
        Return TuttiMetodi.Where(Function(m) Attivo(m)).ToArray()
    End Function
#End Region

#Region "Calcolo"
    ''' <summary>
    ''' Per ogni metodo attivo calcola il parametro su tutte le letture della prova nello strato
    ''' istr, i loro indici statistici e i valori caratteristici al 5% e al 95%.
    ''' </summary>
    Protected Function CalcolaRisultati(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As TP, ByVal opz As GeoInterpretazione.OpzCalcolo) As Risultati
        Dim ris As New Risultati
        Dim zt As Double, zb As Double
        ' ZStratoInd returns the top and bottom depth of stratum istr through its ByRef arguments.
        str.ZStratoInd(istr, zt, zb)
        ' -1 and -2 form an empty range, so if IntervalloProva leaves them unchanged, no reading
        ' is used.
        Dim i0 As Integer = -1, i1 As Integer = -2
        IntervalloProva(prova, zt, zb, i0, i1)
        ' The general options are narrowed to the ones for this kind of test, once for all
        ' methods.
        Dim op As TOp = OpzioniProva(opz)
        ' The soil class of the stratum decides how the characteristic values are worked out.
        Dim cter As GeoClasseTerreno = str.StratoInd(istr).ClasseTerreno
        For Each m As TM In ElencoMetodiAttivi()
            ' Copies the loop variable so the lambda passed to Calcola captures this iteration's
            ' method.
            Dim mm As TM = m
            Dim ind As New StatIndici
            ' StatIndici calls back ValoreMetodo for each index from i0 to i1.
            ind.Calcola(Function(i) ValoreMetodo(str, prova, i, mm, op), i0, i1)
            Dim x05 As Double = 0.0R, x95 As Double = 0.0R
            ' With no readings in the stratum, the characteristic values are not calculated and
            ' remain 0.
            If ind.Numerosita > 0 Then GeoInterpretazione.CalcolaValoriCaratteristici(ind, opz.OpzioniStatistica, cter, ParametroStimato, x05, x95)
            ' Stored under the integer value of the enum, the same key that IndiciStatistici and
            ' Valore look up.
            ris.Imposta(Convert.ToInt32(m), ind, x05, x95)
        Next
        Return ris
    End Function
#End Region

#Region "Relazione"
    ''' <summary>Descrive nella relazione i metodi attivi.</summary>
    Protected Sub ScriviRelazioneMetodi(ByVal orl As GeoInterpretazione.OpzRelazione)
        For Each m As TM In ElencoMetodiAttivi()
            ' Each method gets its own paragraph: the name in the style RelStileTes(True, False),
            ' a line break, then the description written by the derived class.
            Dim p As New RelEParagrafo(orl.Relazione)
            p.Inserisci(NomeMetodo(m), New RelStileTes(True, False))
            p.ACapo()
            DescrizioneMetodo(m, p)
        Next
    End Sub

    ''' <summary>Tabella: per ogni lettura nello strato, quota, dato della prova e valore di ogni metodo attivo.</summary>
    Protected Sub ScriviTabella(ByVal str As IGeoSondaggioVerticale, ByVal istr As Integer, ByVal prova As TP, ByVal op As TOp, ByVal orl As GeoInterpretazione.OpzRelazione)
        Dim zt As Double, zb As Double
        str.ZStratoInd(istr, zt, zb)
        ' -1 and -2 make the row loop run zero times if IntervalloProva does not set them.
        Dim i0 As Integer = -1, i1 As Integer = -2
        IntervalloProva(prova, zt, zb, i0, i1)
        ' The list is read once, so the header and every row use the same columns in the same
        ' order.
        Dim met() As TM = ElencoMetodiAttivi()
        Dim tab As New RelETabella(orl.Relazione)
        Dim riga As New RelTabRiga(tab)
        Dim cel As New RelTabCella(riga)
        cel.Inserisci("z")
        cel = New RelTabCella(riga)
        cel.Inserisci(NomeDatoProva)
        For Each m As TM In met
            cel = New RelTabCella(riga)
            cel.Inserisci(NomeMetodo(m))
        Next
        ' Every value is worked out again from the test here, not taken from a Risultati, so the
        ' table always reflects the current parameters.
        For i As Integer = i0 To i1
            riga = New RelTabRiga(tab)
            cel = New RelTabCella(riga)
            ' Numbers are shown with up to three decimals and no trailing zeros, for example 2.5
            ' as "2.5" and 1.23456 as "1.235".
            cel.Inserisci(ZProva(prova, i).ToString("0.###"))
            cel = New RelTabCella(riga)
            cel.Inserisci(DatoProva(str, prova, i, op).ToString("0.###"))
            For Each m As TM In met
                cel = New RelTabCella(riga)
                cel.Inserisci(ValoreMetodo(str, prova, i, m, op).ToString("0.###"))
            Next
        Next
    End Sub

    ''' <summary>Risultati di ogni metodo attivo: numero di dati, media, scarto, minimo, massimo e valori caratteristici.</summary>
    Protected Sub ScriviRelazioneCalcolo(ByVal ris As Risultati, ByVal orl As GeoInterpretazione.OpzRelazione)
        For Each m As TM In ElencoMetodiAttivi()
            ' The methods come from the current active list, not from ris.
            Dim ind As StatIndici = ris.IndiciStatistici(m)
            Dim p As New RelEParagrafo(orl.Relazione)
            p.Inserisci(NomeMetodo(m), New RelStileTes(True, False))
            p.ACapo()
            ' The spread shown is ScartoQuadraticoMedioN of the StatIndici.
            p.Inserisci(String.Format("Numero di dati: {0}; media: {1:0.###}; scarto quadratico medio: {2:0.###}; minimo: {3:0.###}; massimo: {4:0.###}.", _
                ind.Numerosita, ind.IndiciPosizione.MediaAritmetica, ind.IndiciVariabilita.ScartoQuadraticoMedioN, ind.IndiciPosizione.Minimo, ind.IndiciPosizione.Massimo))
            p.ACapo()
            p.Inserisci(String.Format("Valore caratteristico 5%: {0:0.###}; valore caratteristico 95%: {1:0.###}.", ris.Caratteristico05(m), ris.Caratteristico95(m)))
        Next
    End Sub
#End Region

#Region "Utilità per le classi derivate"
    ''' <summary>Terreno alla quota z (Nothing fuori dagli strati).</summary>
    Protected Shared Function TerrenoQuota(ByVal str As IGeoSondaggioVerticale, ByVal z As Double) As GeoTerreno
        ' A negative index from Geo.IndiceStratoQuota means that z lies in no stratum.
        Dim ist As Integer = Geo.IndiceStratoQuota(str, z)
        If ist < 0 Then Return Nothing
        Return str.StratoInd(ist)
    End Function
#End Region

#Region "Copia, confronto, xml"
    Protected MustOverride Function CreaCopia() As GeoIntMetodi(Of TM, TP, TOp)

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        ' Through CreaCopia, ICloneable returns the concrete derived type.
        Return CreaCopia()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As GeoIntMetodi(Of TM, TP, TOp) = TryCast(obj, GeoIntMetodi(Of TM, TP, TOp))
        ' Exact type match, so two derived classes are never equal even when their flags and
        ' parameters agree.
        If o Is Nothing OrElse o.GetType() IsNot Me.GetType() Then Return False
        ' Only the methods in TuttiMetodi are compared, and a missing flag counts as False. Unset
        ' and explicitly disabled therefore compare equal.
        For Each m As TM In TuttiMetodi
            If Attivo(m) <> o.Attivo(m) Then Return False
        Next
        ' Parameters are compared as stored, so a value set to its default still differs from one
        ' never set.
        If m_par.Count <> o.m_par.Count Then Return False
        For Each k As String In m_par.Keys
            If Not o.m_par.ContainsKey(k) OrElse o.m_par(k) <> m_par(k) Then Return False
        Next
        Return True
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Equal objects have the same active methods, so their counts match and the hash stays
        ' consistent with Equals.
        Return NumeroMetodiAttivi()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement(m_nome, ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Writes a flag for every method in TuttiMetodi, including those off, then only the
        ' parameters stored explicitly.
        For Each m As TM In TuttiMetodi
            wrt.WriteStartElement("metodo", ns_uri)
            wrt.WriteAttributeString("m", ns_uri, XmlConvert.ToString(Convert.ToInt32(m)))
            wrt.WriteAttributeString("attivo", ns_uri, XmlConvert.ToString(Attivo(m)))
            wrt.WriteEndElement()
        Next
        For Each k As String In m_par.Keys
            wrt.WriteStartElement("parametro", ns_uri)
            wrt.WriteAttributeString("nome", ns_uri, k)
            wrt.WriteAttributeString("valore", ns_uri, XmlConvert.ToString(m_par(k)))
            wrt.WriteEndElement()
        Next
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The element must carry the name given to this class's constructor. The version check
        ' reads only the first attribute, so "versione" must come first.
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> m_nome) Then Throw New ErrXmlConvNomeElementoException(m_nome, rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException(m_nome, "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException(m_nome, rdr.Value)
        rdr.MoveToElement()
        ' Clears before reading, so flags and parameters missing from the xml fall back to off and
        ' to the defaults of the getters.
        m_att.Clear()
        m_par.Clear()
        ' An empty element has no end tag. One Read moves past it.
        If rdr.IsEmptyElement Then
            rdr.Read()
            Return
        End If
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' Reads every descendant node until the reader is back at the root's depth, its end tag,
        ' and ignores elements other than "metodo" and "parametro".
        While rdr.Depth > depth
            If rdr.NodeType = XmlNodeType.Element Then
                Select Case rdr.LocalName
                    Case "metodo"
                        m_att(XmlConvert.ToInt32(rdr.GetAttribute("m", ns_uri))) = XmlConvert.ToBoolean(rdr.GetAttribute("attivo", ns_uri))
                    Case "parametro"
                        m_par(rdr.GetAttribute("nome", ns_uri)) = XmlConvert.ToDouble(rdr.GetAttribute("valore", ns_uri))
                End Select
            End If
            rdr.Read()
        End While
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Read()
    End Sub
#End Region

End Class

''' <summary>Base delle interpretazioni della prova CPT: letture, quote e dato qc della prova.</summary>
<Serializable()> Public MustInherit Class GeoIntCptMetodi(Of TM As Structure)
    Inherits GeoIntMetodi(Of TM, IGeoProvaCPT, GeoInterpretazione.OpzCalcoloCpt)

    Protected Sub New(ByVal nomeXml As String)
        MyBase.New(nomeXml)
    End Sub

    Protected Sub New(ByVal o As GeoIntCptMetodi(Of TM))
        MyBase.New(o)
    End Sub

    Protected Overrides Function OpzioniProva(ByVal opz As GeoInterpretazione.OpzCalcolo) As GeoInterpretazione.OpzCalcoloCpt
        ' CPT interpretations use only the CPT part of the general options.
        Return opz.OpzioniCpt
    End Function

    Protected Overrides Function ZProva(ByVal prova As IGeoProvaCPT, ByVal i As Integer) As Double
        ' The default indexer of the test gives the depth of reading i.
        Return prova(i)
    End Function

    Protected Overrides Sub IntervalloProva(ByVal prova As IGeoProvaCPT, ByVal z0 As Double, ByVal z1 As Double, ByRef i0 As Integer, ByRef i1 As Integer)
        ' Geo.IndiciDatiQuote sets the first and last reading index between the two depths.
        Geo.IndiciDatiQuote(prova, z0, z1, i0, i1)
    End Sub

    Protected Overrides ReadOnly Property NomeDatoProva As String
        Get
            Return "qc"
        End Get
    End Property

    Protected Overrides Function DatoProva(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaCPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' The table shows qc as read through Geo.QcInd, without the options, while the
        ' correlations use GeoInterpretazione.CalcolaQc.
        Return Geo.QcInd(prova, i)
    End Function

End Class

''' <summary>Base delle interpretazioni della prova SPT: letture, quote e dato N della prova.</summary>
<Serializable()> Public MustInherit Class GeoIntSptMetodi(Of TM As Structure)
    Inherits GeoIntMetodi(Of TM, IGeoProvaSPT, GeoInterpretazione.OpzCalcoloSpt)

    Protected Sub New(ByVal nomeXml As String)
        MyBase.New(nomeXml)
    End Sub

    Protected Sub New(ByVal o As GeoIntSptMetodi(Of TM))
        MyBase.New(o)
    End Sub

    Protected Overrides Function OpzioniProva(ByVal opz As GeoInterpretazione.OpzCalcolo) As GeoInterpretazione.OpzCalcoloSpt
        ' SPT interpretations use only the SPT part of the general options.
        Return opz.OpzioniSpt
    End Function

    Protected Overrides Function ZProva(ByVal prova As IGeoProvaSPT, ByVal i As Integer) As Double
        Return prova(i)
    End Function

    Protected Overrides Sub IntervalloProva(ByVal prova As IGeoProvaSPT, ByVal z0 As Double, ByVal z1 As Double, ByRef i0 As Integer, ByRef i1 As Integer)
        Geo.IndiciDatiQuote(prova, z0, z1, i0, i1)
    End Sub

    Protected Overrides ReadOnly Property NomeDatoProva As String
        Get
            Return "N"
        End Get
    End Property

    Protected Overrides Function DatoProva(ByVal str As IGeoSondaggioVerticale, ByVal prova As IGeoProvaSPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' The table column is N as given by Geo.NInd for reading i.
        Return Geo.NInd(prova, i)
    End Function

End Class
