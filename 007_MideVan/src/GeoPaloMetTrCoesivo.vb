'''<summary>
''' Metodo per il calcolo della resistenza limite laterale nel caso di terreno puramente coesivo
'''</summary>
<Serializable()> Public NotInheritable Class GeoPaloMetTrCoesivo
    Inherits GeoPaloMetTr

    '''<summary>
    ''' Nome del metodo
    '''</summary>
    Public Shared Overloads Function Nome() As String
        ' The bare method name returned here is reused by Nome(ns), Descrizione(ino) and Indicato,
        ' and is the label passed with every error that Controlla raises.
        Return "Coesivo"
    End Function
    '''<summary>
    ''' Descrizione del metodo
    '''</summary>
    Public Shared Overloads Function Descrizione() As String
        Return "La resistenza trasversale laterale, nel caso di terreno puramente coesivo si può valutare assumendo un andamento della pressione laterale limite crescente fino ad una quota critica e poi costante, in funzione della resistenza al taglio non drenata."
    End Function
    '''<summary>
    ''' Testo da inserire nella relazione
    '''</summary>
    Public Shared Overloads Sub Descrizione(ByVal rl As IRelInsElementi)
        ' Builds one report paragraph piece by piece so that the "l" and "u" letters can be set as
        ' subscripts, giving p_l and s_u.
        Dim par As New RelEParagrafo(rl)
        par.Inserisci("Nel caso di un terreno puramente coesivo, si può assumere un andamento asintotico della resistenza laterale limite. ")
        par.Inserisci("La resistenza ultima p")
        par.Inserisci("l", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(" parte da un valore pari a 2s")
        par.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(" (resistenza al taglio non drenata) e cresce fino ad una profondità pari a circa 3 diametri, per poi restare costante")
        par.Inserisci(" ad un valore pari a 8÷12s")
        par.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(".")

    End Sub
    '''<summary>
    ''' Indicazione di idoneità per una combinazione (esecuzione palo,terreno)
    '''</summary>
    Public Shared Overloads Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        ' Only the fine-grained category can be suitable, and only for the five execution modes
        ' listed. Any other mode, or any other soil category, falls through to NonIndicato.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
            Select Case ms
                Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo
                    Return Geo.MCalIndicazione.Indicato
            End Select
        End If

        Return Geo.MCalIndicazione.NonIndicato
    End Function
    '''<summary>
    ''' Indicazione di idoneità per una combinazione (esecuzione palo, terreno)
    '''</summary>
    Public Shared Overloads Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        ' For a rock class this method is never suggested, whatever the execution mode.
        Return Geo.MCalIndicazione.NonIndicato
    End Function

    '''<summary>
    ''' Crea l'oggetto dati di default
    '''</summary>
    Public Sub New()
        ' The defaults are a critical depth of 3 diameters and a lateral resistance coefficient of
        ' 10.
        Me.New(3, 10)
    End Sub
    '''<summary>
    ''' Crea l'oggetto dati
    '''</summary>
    Public Sub New(ByVal dp As Double, ByVal kc As Double)
        ' This constructor does not pass any data to the base class, so the base starts from its
        ' own parameterless constructor.
        m_dp = dp
        m_kc = kc
    End Sub
    '''<summary>
    ''' Crea l'oggetto dati
    '''</summary>
    Public Sub New(ByVal m As GeoPaloMetTrCoesivo)
        ' The base state is copied first, then the two coefficients. Clone relies on this
        ' constructor.
        MyBase.New(m)

        m_dp = m.m_dp   'Rapporto Quota Critica/Diamentro
        m_kc = m.m_kc   'Coefficiente di resistenza laterale
    End Sub


    ''' <summary>
    ''' This field holds the critical depth expressed in pile diameters. It is multiplied by the
    ''' mean diameter in CalcolaPlCoe and must be positive for Controlla to accept it.
    ''' </summary>
    Private m_dp As Double
    '''<summary>
    ''' Rapporto Quota critica/Diametro
    '''</summary>
    Public Property RapportoZcDiametro() As Double
        Get
            Return m_dp
        End Get
        Set(value As Double)
            m_dp = value
        End Set
    End Property
    ''' <summary>
    ''' This field holds the multiplier of s_u that gives the constant limit pressure below the
    ''' critical depth. Controlla requires it to be positive.
    ''' </summary>
    Private m_kc As Double
    '''<summary>
    ''' Coefficiente di resistenza limite laterale
    '''</summary>
    Public Property CoefResistenza() As Double
        Get
            Return m_kc
        End Get
        Set(value As Double)
            m_kc = value
        End Set
    End Property

    ''' <summary>
    ''' Computes the lateral limit pressure at the point iqc for each undrained strength value of
    ''' its layer, writes the results into QcPlc(i, iqc), and optionally describes them in the
    ''' report. Depths are coordinates that decrease downward, so the critical elevation zc lies
    ''' below the reference level z0.
    ''' </summary>
    Private Function CalcolaPlCoe(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
                       ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim d As Double = dp.QcZ(iqc).Coordinata
        Dim z0 As Double = dp.PaTerZ0
        Dim dm As Double = dp.QcDiamPaloPlMed
        ' Worked example: with z0 = 0, a mean diameter of 0.5 and a ratio of 3, zc = 0 - 3·0.5 =
        ' -1.5.
        Dim zc As Double = z0 - m_dp * dm     'Quota critica misurata dalla #quota piano di riferimento# del palo
        ' The array has one slot per undrained strength value defined for this layer and analysis.
        ' The same count drives the loops and the report layout.
        Dim per(0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double 'Resistenze al taglio non drenate utilizzate nei calcoli
        Dim plc0, plc1, plc As Double
        Dim s As GeoTerreno
        Dim unop As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        '------------- relazione 
        Dim par As RelEParagrafo
        '------------- relazione

        For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            ' The slot is reset first, so a point without a soil leaves s_u and the resulting
            ' pressure at zero.
            per(i) = 0
            s = dp.QcStrato(iqc)
            If Not s Is Nothing Then
                per(i) = s.Su(i)
                ' When soil safety factors are in use, the characteristic s_u is replaced by its
                ' corrected design value before any pressure is derived from it.
                If fsic.UsaFsTerreno Then per(i) = fsic.FsTerreno.SuCorretto(per(i))
            End If
            ' The pressure starts at 2·s_u at the reference level and reaches kc·s_u at the
            ' critical depth.
            plc0 = per(i) * 2
            plc1 = per(i) * m_kc
            plc = 0
            ' Interpolation applies only within the band from z0 down to just above zc. Outside
            ' that band the constant value kc·s_u is used.
            If d <= z0 AndAlso d > zc Then
                'Dubbio calcolo con zc o z0
                If zc - z0 <> 0 Then
                    ' Linear interpolation between the two pressures. Example: su = 50 and kc = 10
                    ' give plc0 = 100 and plc1 = 500. At d = -0.75, z0 = 0 and zc = -1.5, plc =
                    ' 100 + (-0.75)·400/(-1.5) = 300.
                    plc = plc0 + (d - z0) * (plc1 - plc0) / (zc - z0)
                Else
                    ' This branch is used when the band has no height, which avoids a division by
                    ' zero.
                    plc = plc1
                End If
            Else
                plc = plc1
            End If
            ' The result is stored on the shared pile data, where later steps of the lateral
            ' calculation read it.
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(i, iqc) = plc
        Next i
        '----------------- rel
        If Not rel Is Nothing Then

            par = New RelEParagrafo(rel.Relazione)
            par.Inserisci("La quota critica z")
            par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" vale ")
            par.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, unop)
            par.Inserisci(". La quota di interesse (")
            par.Inserisci(d, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, unop)
            ' A point exactly at zc is reported as lying above the critical depth.
            If d < zc Then
                par.Inserisci(") è al di sotto della profondità critica, perciò nei calcoli si usa z")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(".")
            Else
                par.Inserisci(") è al di sopra della profondità critica.")
            End If
            ' A single s_u value is reported inline in a sentence. Several values are reported as
            ' a table followed by a list of the pressures.
            If dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                'Dubbio calcolo con zc o d
                par.Inserisci("La resistenza al taglio non drenata ")
                par.Inserisci("s")
                par.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                ' The subscript "d" marks design values and "k" marks characteristic values,
                ' matching the correction applied in the loop.
                If fsic.UsaFsTerreno Then
                    par.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    par.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                par.Inserisci(" vale ")
                par.Inserisci(per(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, unop)
                par.Inserisci(". ")

                par.Inserisci("La pressione limite laterale calcolata vale ")
                par.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, unop)
                par.Inserisci(".")
            Else
                ' The table has a grey header cell holding the symbol and unit, then one row per
                ' s_u value. The values are written without a unit because the header already
                ' carries it.
                Dim tb As RelETabella
                tb = New RelETabella(rel.Relazione)
                Dim r As RelTabRiga = New RelTabRiga(tb)

                Dim c As RelTabCella = New RelTabCella(r)
                c.StileCrea()
                c.Stile.SfoColore = Drawing.Color.LightGray
                c.Inserisci("s")
                c.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    c.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    c.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                c.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, unop.OpzioniSimbolo)
                For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    r = New RelTabRiga(tb)
                    c = New RelTabCella(r)
                    c.Inserisci(per(i), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, unop.OpzioniNumero)
                Next
                'Dubbio calcolo con zc o d
                par = New RelEParagrafo(rel.Relazione)
                par.Inserisci("I valori di pressione limite laterale calcolati sono: ")
                For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then par.Inserisci(", ")
                    par.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, unop.OpzioniNumero)
                Next
                par.Inserisci(" ")
                ' The unit symbol is written once, after the whole list of pressures.
                par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, unop.OpzioniSimbolo)
                par.Inserisci(".")
            End If
        End If
        '----------------------------------

        Return True
    End Function
    ''' <summary>
    ''' The pressures are zeroed before any check, so a failed check or a liquefiable soil leaves
    ''' zero resistance at this point. The zeroing is skipped when the point has no layer index.
    ''' </summary>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
                       ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        If dp.QcStratoInd(iqc) >= 0 Then
            For i As Integer = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(i, iqc) = 0
            Next
        End If

        If Not ControllaDatiPerTr(dp, ida, iqc, 2, rel, eer) Then Return False
        ' A liquefiable soil is not treated as an error: the method returns True with the
        ' pressures left at zero.
        If Not dp.QcLiqOk(iqc) Then
            If Not rel Is Nothing Then
                Dim par As RelEParagrafo = New RelEParagrafo(rel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If

            Return True
        End If

        ' The actual pressure calculation runs only after the data check and the liquefaction test
        ' have both passed.
        Return CalcolaPlCoe(dp, ida, iqc, fsic, rel, eer)
    End Function
    ''' <summary>
    ''' Runs the three base-class stages in order. The first stage returns the point index that the
    ''' other two need, and a negative index means failure. Processing stops at the first stage that
    ''' fails.
    ''' </summary>
    Public Overrides Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
            ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim iqc As Integer

        iqc = CalcolaTrConSommaPl1(dp, ist, Geo.MCalPaloTr.Coesivo, 2, fsic, orel, eer)
        If iqc < 0 Then Return False

        If Not CalcolaTrConSommaPl2(dp, ist, iqc, fsic, orel, eer) Then Return False

        If Not CalcolaTrConSommaPl3(dp, ist, iqc, fsic, orel, eer) Then Return False

        Return True
    End Function
    '''<summary>
    ''' Indicazione di idoneità per lo strato
    '''</summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        ' The method name goes into the report before any check, so every error message that
        ' follows appears under it.
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        Dim s As GeoTerreno = dp.StTerreno(ist)
        If s Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' The soil type is checked before its class is read, so a non-soil stratum is rejected
        ' with its own message.
        If s.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' The result of the shared Indicato check is recorded, but the data check below can still
        ' override it.
        Dim i As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, s.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(i, rl)

        If cdd Then
            Dim ct As GeoClasseTerreno = s.ClasseTerreno
            ' When data checks are requested, fine-grained and highly organic soils must have at
            ' least one s_u value. Without one, the method is not indicated.
            If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse s.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica Then
                If s.SuNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
                    Return Geo.MCalIndicazione.NonIndicato
                End If
            End If
        End If

        Return i
    End Function
    Public Overrides Sub Imposta(ByVal dp As MideVan.GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        ' Imposta resets the critical depth to 3 diameters. The kc value comes from
        ' Util.CalcolaLivello, given the 8 and 12 bounds quoted in the report text and the level
        ' liv.
        m_dp = 3
        m_kc = Util.CalcolaLivello(8.0#, 12.0#, liv)
    End Sub

    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' With ns True the bare name is returned. Otherwise it becomes a sentence of the form
        ' Metodo "Coesivo".
        If ns Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' With ino True the name sentence is prefixed to the plain description.
        If ino Then Return "Metodo " & Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        ' The result is the number of errors added by this call, found as the difference from the
        ' listener's count before the checks.
        Dim n As Integer = aee.NumeroErrori

        If (m_dp <= 0) Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "rapporto profondità critica/diametro nullo", Nothing, aee)
        ' The two checks are independent, so an invalid ratio and an invalid coefficient are both
        ' reported, and the count can reach 2.
        If (m_kc <= 0) Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "valore del coefficiente di resistenza laterale kc non valido", Nothing, aee)

        Return aee.NumeroErrori - n
    End Function

    Public Overrides Function Clone() As GeoPaloMetTr
        Return New GeoPaloMetTrCoesivo(Me)
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base data must match first. After that the two coefficients are compared by exact
        ' equality of their Double values.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetTrCoesivo Then Return False

        Dim a As GeoPaloMetTrCoesivo = CType(obj, GeoPaloMetTrCoesivo)
        If m_dp <> a.m_dp Then Return False
        If m_kc <> a.m_kc Then Return False

        Return True
    End Function
    Public Shared Operator =(ByVal a As GeoPaloMetTrCoesivo, ByVal b As GeoPaloMetTrCoesivo) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As GeoPaloMetTrCoesivo, ByVal b As GeoPaloMetTrCoesivo) As Boolean
        ' Inequality is defined as the negation of =, so the Nothing handling of = carries over.
        Return Not (a = b)
    End Operator

    '''<summary>
    ''' Aggiungi ad un writer il codice XML che rappresenta il metodo
    '''</summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' The element carries a version attribute, the two coefficients as invariant-culture
        ' attributes, and then the base data nested inside it. ConvertiDaXml expects exactly this
        ' layout.
        wrt.WriteStartElement("GeoPaloMetTrCoesivo", ns_uri)

        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteAttributeString("dp", ns_uri, System.Xml.XmlConvert.ToString(m_dp))
        wrt.WriteAttributeString("kc", ns_uri, System.Xml.XmlConvert.ToString(m_kc))

        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub
    '''<summary>
    ''' Leggi da un reader i dati del metodo
    '''</summary>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        ' The reader must be positioned on this element, and its first attribute must be the
        ' version. Anything else throws.
        If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetTrCoesivo" Then _
                Throw New ErrXmlConvNomeElementoException("GeoPaloMetTrCoesivo", rdr.LocalName)

        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetTrCoesivo", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetTrCoesivo", rdr.Value)

        ' The loop starts on the version attribute, which the Select ignores. Unknown attributes
        ' are skipped, and a missing dp or kc keeps the current value.
        Do
            Select Case rdr.LocalName
                Case "dp"
                    m_dp = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "kc"
                    m_kc = System.Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute

        ' The reader is moved back to the element so that its depth can be used to find the end of
        ' the content.
        rdr.MoveToElement()

        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' An empty element, or one with no child nodes, ends the read here with only the
        ' attributes applied.
        If rdr.Depth <= depth Then Return

        Do
            If rdr.NodeType = System.Xml.XmlNodeType.Element Then
                ' The first child element is handed to the base class. The reader is then advanced
                ' to the end of this element, so any later children are not read.
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, depth)
                Return
            End If

            rdr.Read()
            If rdr.Depth <= depth Then Return
        Loop

    End Sub
    '''<summary>
    ''' Nome dell'elemento rappresentativo della classe nei file xml
    '''</summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Without a namespace prefix the bare element name is returned. Otherwise the name is
        ' given as prefix:GeoPaloMetTrCoesivo.
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetTrCoesivo"
        Return ns_prefix & ":GeoPaloMetTrCoesivo"
    End Function

End Class
