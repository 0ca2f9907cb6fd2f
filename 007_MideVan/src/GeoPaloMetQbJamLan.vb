Imports System.Xml

''' <summary>
''' Metodo di determinazione della portata di base secondo Jamiolkowski e Lancellotta per pali trivellati
''' </summary>
<Serializable> _
Public NotInheritable Class GeoPaloMetQbJamLan
    Inherits GeoPaloMetQb

    ''' <summary>
    ''' Restituisce il nome del metodo
    ''' </summary>
    Public Shared Overloads Function Nome() As String
        Return "Jamiolkowski e Lancellotta"
    End Function
    ''' <summary>
    ''' Restituisce una descrizione del metodo
    ''' </summary>
    Public Shared Overloads Function Descrizione() As String
        Return "Correlazione empirica con i risultati di prova CPT suggerita da Jamiolkowski e Lancellotta (1988). Questo metodo e' applicabile a terreni non coesivi, solo nel caso di pali trivellati, e fornisce la portata di base corrispondente ad un s/D pari a 0.05 (5%)."
    End Function
    ''' <summary>
    ''' Descrive il metodo in una relazione
    ''' </summary>
    ''' <param name="rl"></param>
    Public Shared Overloads Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim rp As New RelEParagrafo(rl)
        rp.Inserisci("Jamiolkowski e Lancellotta (1988) propongono un metodo di calcolo empirico per pali trivellati in sabbie, basato sui risultati di prove penetrometriche statiche. La correlazione proposta tiene conto " & _
                     "dell'influenza del diametro del palo e fornisce la capacit" & ChrW(224) & " portante corrispondente ad un rapporto s/D pari a 0.05 (5%).")
    End Sub
    ''' <summary>
    ''' Restituisce il livello di idoneita' del metodo in funzione del tipo di palo e delle caratteristiche del terreno
    ''' </summary>
    ''' <param name="ms">Il modello di esecuzione del palo</param>
    ''' <param name="ct">La classificazione del tipo di terreno</param>
    Public Shared Overloads Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        ' Only TerraAGranaGrossa soil with Trivellato or ElicaContinua piles rates Indicato.
        ' Infisso, Avvitato, Micropalo, any other pile type and any other soil category rate
        ' NonIndicato.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
            Select Case ms
                Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                    Return Geo.MCalIndicazione.NonIndicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo
                    Return Geo.MCalIndicazione.NonIndicato
            End Select
        End If
        Return Geo.MCalIndicazione.NonIndicato
    End Function
    ''' <summary>
    ''' Restituisce il livello di idoneita' del metodo in funzione del tipo di palo e delle caratteristiche del terreno
    ''' </summary>
    ''' <param name="ms">Il modello di esecuzione del palo</param>
    ''' <param name="ct">La classificazione del tipo di terreno</param>
    Public Shared Overloads Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        ' The method is never rated suitable for rock.
        Return Geo.MCalIndicazione.NonIndicato
    End Function
    ''' <summary>
    ''' Calcola la portata di base secondo Jamiolkowski-Lancellotta
    ''' </summary>
    ''' <param name="d">Il diametro del palo, in centimetri.</param>
    ''' <param name="qc">La resistenza alla punta della prova penetrometrica statica (CPT), in kPa.</param>
    ''' <returns>Il valore della portata di base (resistenza per il 5% di scorrimento) in kPa</returns>
    Public Shared Function CalcolaJaLa(ByVal d As Double, ByVal qc As Double) As Double
        ' The diameter is in centimetres and sets the fraction of qc taken as base capacity. The
        ' fraction is 0.2 up to 59.6 cm, then follows straight lines through 0.14 at 100, 0.103 at
        ' 150, 0.08 at 200 and 0.065 at 240, and is 0.05 beyond 240. A zero or negative diameter
        ' gives zero capacity, and qc is not checked.
        If d <= 0 Then
            Return 0
        ElseIf d <= 59.6 Then
            Return qc * 0.2
        ElseIf d <= 100 Then
            ' Each segment is written as its value at the right end plus the slope times the
            ' distance from that end. At d = 59.6 this gives 0.14 + 0.06 = 0.2, matching the
            ' branch above.
            Return qc * (0.14 + (d - 100) * 0.06 / (59.6 - 100))
        ElseIf d <= 150 Then
            ' The long constants equal the drop between adjacent breakpoints (0.14 - 0.103, 0.103
            ' - 0.08), so each segment meets its neighbours. Example: d = 120 cm, qc = 10000 kPa
            ' gives 0.103 + 30 × 0.037 / 50 = 0.1252, so 1252 kPa.
            Return qc * (0.103 + (d - 150) * 0.03700000000000002 / (100 - 150))
        ElseIf d <= 200 Then
            Return qc * (0.08 + (d - 200) * 0.022999999999999993 / (150 - 200))
        ElseIf d <= 240 Then
            Return qc * (0.065 + (d - 240) * 0.015 / (200 - 240))
        Else
            Return qc * 0.05
        End If
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal m As GeoPaloMetQbJamLan)
        MyBase.New(m)
    End Sub

#Region "Gestione portata di base"
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        'Inizializza il pattino di portate
        Dim i As Integer
        ' Zeroing first means every early exit below, whether a failed check or liquefaction,
        ' leaves zero capacities rather than values from an earlier run.
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            dp.Portate.QbDati(ida)(i) = 0
        Next
        'Controlla i dati necessari
        If Not ControllaDatiPerQb(dp, ida, 4, orel, eer) Then Return False
        'Controlla se il terreno e' soggetto a liquefazione
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
            If Not orel Is Nothing Then
                Dim rp As New RelEParagrafo(orel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        'Calcola le portate
        Dim zb As Double = dp.PaZ1
        Dim pl, qc As Double
        ' One capacity is computed per CPT test, each from that test's mean qc between the two
        ' depth indices and the same base diameter.
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            qc = dp.QcMedQcCpt(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)
            pl = CalcolaJaLa(dp.QcDiamPaloQb, qc)
            dp.Portate.QbDati(ida)(i) = pl
        Next
        'Scrive la relazione
        If Not orel Is Nothing Then
            Dim tesR As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim rp As New RelEParagrafo(orel.Relazione)
            rp.Inserisci("La base del palo si trova alla quota z")
            rp.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            rp.Inserisci(" = ")
            rp.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tesR)
            ' A single test is written with its own unit. With several tests the values are listed
            ' and the unit symbol is written once after the list.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                rp.Inserisci(", dove si riscontra una resistenza alla punta q")
                rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(" = ")
                rp.Inserisci(dp.QcQcCpt(0, dp.PaQc1), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR)
            Else
                rp.Inserisci(", dove si riscontrano i seguenti valori di resistenza alla punta q")
                rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QbDati(ida).CuNumero))
                For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then rp.Inserisci(", ")
                    rp.Inserisci(dp.QcQcCpt(i, dp.PaQc1), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniNumero)
                Next
                rp.Inserisci(" ")
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniSimbolo)
            End If
            rp.Inserisci(". Il diametro della base è D = ")
            rp.Inserisci(dp.QcDiamPaloQb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tesR)
            rp.Inserisci(". La capacit" & ChrW(224) & " portante viene assunta pari ad una frazione della resistenza alla punta, secondo il diametro del palo. ")
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                rp.Inserisci("Il valore calcolato è pari a ")
                rp.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR)
            Else
                rp.Inserisci("I valori calcolati sono ")
                For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then rp.Inserisci(", ")
                    rp.Inserisci(dp.Portate.QbDati(ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniNumero)
                Next
                rp.Inserisci(" ")
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniSimbolo)
            End If
            rp.Inserisci(".")
        End If
        'Fine
        Return True
    End Function
    ''' <summary>
    ''' Calcola la portata di base del palo
    ''' </summary>
    ''' <param name="dp">I dati di calcolo del palo</param>
    ''' <param name="fsic">Descrittore dell'opzione da applicare al fattore sicurezza</param>
    ''' <param name="orel">Opzioni per la redazione della relazione</param>
    ''' <param name="eer">Gestore degli errori</param>
    ''' <returns>True se il calcolo e' stato eseguito con successo</returns>
    ''' <remarks>Il calcolo include automaticamente gli eventuali allargamenti anulari (pedoli)</remarks>
    Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        'Calcolo dell'area della base e del diametro equivalente della base
        Dim iab As Integer = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.JamiolkowskiLancellotta, 4, fsic, orel, eer)
        ' A negative index from the area step means failure. The next two steps take that index,
        ' so they must run in this order.
        If iab < 0 Then Return False
        'Attribuzione dello scorrimento per il calcolo della portata mobilitata
        If Not CalcolaQbConAreaBase2(dp, iab, fsic, orel, eer) Then Return False
        'Calcolo della portata per ciascun valore dello scorrimento
        If Not CalcolaQbConAreaBase3(dp, iab, fsic, orel, eer) Then Return False
        'Fine
        Return True
    End Function
    Protected Overrides Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim i As Integer
        ' Every test gets s/D = 0.05 because the correlation gives the capacity at a settlement of
        ' 5% of the diameter, as Descrizione states. Change both together.
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            dp.Portate.QbDati(ida).SDc(i) = 0.05
        Next
        Return True
    End Function
#End Region


#Region "Gestione portata di base degli allargamenti anulari"
    Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        'Inizializza il pattino di portate
        Dim i As Integer
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            dp.Portate.QaacDati(iaac, ida)(i) = 0
        Next
        'Controlla i dati necessari
        If Not ControllaDatiPerQaac(dp, ida, iaac, 4, orel, eer) Then Return False
        'Controlla se l'allargamento anulare interferisce con un altro
        If Not dp.QaacEf(iaac) Then
            ' An enlargement that interferes with a lower one gets zero capacity and still returns
            ' True. This check runs before the liquefaction check, so at most one of the two notes
            ' is written.
            If Not orel Is Nothing Then
                Dim rp As New RelEParagrafo(orel.Relazione)
                rp.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        'Controlla se il terreno e' soggetto a liquefazione
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
            If Not orel Is Nothing Then
                Dim rp As New RelEParagrafo(orel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        'Calcola le portate
        Dim za, da, pl, qc As Double
        za = dp.QaacZ(iaac)
        ' For an annular enlargement the correlation gets the difference between the outer and
        ' inner diameter. Example: De = 150 cm and Di = 80 cm give 70 cm, so the fraction is 0.14
        ' + 30 × 0.06 / 40.4 ≈ 0.1846.
        da = dp.QaacDe(iaac) - dp.QaacDi(iaac)
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            qc = dp.QcMedQcCpt(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)
            pl = CalcolaJaLa(da, qc)
            dp.Portate.QaacDati(iaac, ida)(i) = pl
        Next
        'Scrive la relazione
        If Not orel Is Nothing Then
            Dim tesR As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim rp As New RelEParagrafo(orel.Relazione)
            rp.Inserisci("L'allargamento anulare si trova alla quota z")
            rp.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            rp.Inserisci(" = ")
            rp.Inserisci(za, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tesR)
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                rp.Inserisci(", dove si riscontra una resistenza alla punta q")
                rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(" = ")
                rp.Inserisci(dp.QcQcCpt(0, dp.QaacQc(iaac)), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR)
            Else
                rp.Inserisci(", dove si riscontrano i seguenti valori di resistenza alla punta q")
                rp.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QaacDati(iaac, ida).CuNumero))
                For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then rp.Inserisci(", ")
                    rp.Inserisci(dp.QcQcCpt(i, dp.QaacQc(iaac)), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniNumero)
                Next
                rp.Inserisci(" ")
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniSimbolo)
            End If
            rp.Inserisci(". L'area netta dell'allargamento anulare è Ab = ")
            rp.Inserisci(dp.QaacAb(iaac), UMisConvenzioni.Tipologia.Superfici, orel.UMConvenzioni, tesR)
            rp.Inserisci(". La capacit" & ChrW(224) & " portante viene assunta pari ad una frazione della resistenza alla punta, secondo il diametro del palo. ")
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                rp.Inserisci("Il valore calcolato è pari a ")
                rp.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR)
            Else
                rp.Inserisci("I valori calcolati sono ")
                For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then rp.Inserisci(", ")
                    rp.Inserisci(dp.Portate.QaacDati(iaac, ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniNumero)
                Next
                rp.Inserisci(" ")
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, tesR.OpzioniSimbolo)
            End If
            rp.Inserisci(".")
        End If
        'Fine
        Return True
    End Function
    ''' <summary>
    ''' Calcola la portata di base dell'allargamento anulare
    ''' </summary>
    ''' <param name="dp">I dati di calcolo del palo</param>
    ''' <param name="iaac">L'indice dell'allargamento anulare</param>
    ''' <param name="fsic">Descrittore dell'opzione da applicare al fattore sicurezza</param>
    ''' <param name="orel">Opzioni per la redazione della relazione</param>
    ''' <param name="eer">Gestore degli errori</param>
    ''' <returns>True se il calcolo e' stato eseguito con successo</returns>
    Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        'Calcolo dell'area della base e del diametro equivalente della base
        Dim iab As Integer = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.JamiolkowskiLancellotta, 4, fsic, orel, eer)
        If iab < 0 Then Return False
        'Attribuzione dello scorrimento per il calcolo della portata mobilitata
        If Not CalcolaQaacConAreaBase2(dp, iaac, iab, fsic, orel, eer) Then Return False
        'Calcolo della portata per ciascun valore dello scorrimento
        If Not CalcolaQaacConAreaBase3(dp, iaac, iab, fsic, orel, eer) Then Return False
        'Fine
        Return True
    End Function
    Protected Overrides Function CalcolaSDaacMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim i As Integer
        ' The enlargement uses the same 5% s/D as the pile base, for every test.
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            dp.Portate.QaacDati(iaac, ida).SDc(i) = 0.05
        Next
        Return True
    End Function
#End Region

    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        'Scrive il riferimento al metodo in relazione
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        'Verifica l'idoneita' del metodo in base ai dati di input
        Dim t As GeoTerreno = dp.StTerreno(ist)
        If t Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        If t.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        Dim vi As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(vi, rl)
        ' The CPT count is checked only when cdd is true. By this point the suitability rating has
        ' already been written to the report.
        If cdd AndAlso dp.ProvaCPTNumero <= 0 Then
            GeoPalo.AggiungiTestoRelErrore("Non sono definite prove CPT.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        Return vi
    End Function
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        'Non fa niente
    End Sub
    ''' <summary>
    ''' Restituisce il nome estratto del metodo
    ''' </summary>
    ''' <param name="ns">Se true, restituisce il nome senza specificazioni</param>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then
            Return Nome()
        Else
            ' With ns false the name is wrapped, e.g. Metodo "Jamiolkowski e Lancellotta".
            Return String.Format("Metodo ""{0}"".", Nome())
        End If
    End Function
    ''' <summary>
    ''' REstituisce una descrizione estesa del metodo
    ''' </summary>
    ''' <param name="ino">Se true includ eil nome del metodo</param>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        Return If(ino, "Metodo " & Nome() & ". " & Descrizione(), Descrizione())
    End Function
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Return 0 'Non fa niente
    End Function
    Public Overrides Function Clone() As GeoPaloMetQb
        ' The copy goes through the copy constructor, since the class adds no state beyond the
        ' base.
        Return New MideVan.GeoPaloMetQbJamLan(Me)
    End Function


    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        ' The class has no fields of its own, so equality is the base comparison plus this type
        ' check.
        If obj Is Nothing OrElse Not TypeOf (obj) Is GeoPaloMetQbJamLan Then Return False
        Return True 'Nessun dato specifico
    End Function
    Public Shared Operator =(ByVal a As GeoPaloMetQbJamLan, ByVal b As GeoPaloMetQbJamLan) As Boolean
        ' A Nothing left operand is equal only to a Nothing right operand, so Nothing <>
        ' Nothing is False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As GeoPaloMetQbJamLan, ByVal b As GeoPaloMetQbJamLan) As Boolean
        Return Not (a = b)
    End Operator


    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        wrt.WriteStartElement("GeoPaloMetQbJamLan", ns_uri) 'Daticalcolo--->
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement() '<---Daticalcolo
    End Sub
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        'Controlla che l'elemento corrente sia quello corretto
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbJamLan" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbJamLan", rdr.LocalName)
        End If
        'Legge gli attributi presenti nel tag iniziale
        'Versione del file xml
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbJamLan", "versione")
        ' The version must be the first attribute of the tag and exactly "1.0", the value
        ' ConvertiInXml writes. Change the writer and the reader together.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQbJamLan", rdr.Value)
        rdr.MoveToElement() 'Si riposiziona al livello del nodo
        Dim num_depth As Integer = rdr.Depth

        'Legge il tag iniziale
        rdr.Read()

        'Legge gli elementi figli
        While rdr.Depth > num_depth
            'Legge un figlio
            If rdr.NodeType = XmlNodeType.Element Then
                ' Only the first child element is read, and it is handed to the base class. The
                ' reader is then moved past this element's end tag.
                MyBase.ConvertiDaXml(rdr, ns_uri)
                'Legge il tag finale
                XmlConv.XmlEsciDaElemento(rdr, num_depth)
                Return
            Else
                'Legge il prossimo
                rdr.Read()
            End If
        End While
    End Sub


    ''' <summary>
    ''' Determina il nome dell'elemento Xml generato da questa classe
    ''' </summary>
    ''' <param name="ns_prefix">Il prefisso del namespace in cui è inserito il file Xml</param>
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            ' This must match the element name written in ConvertiInXml and checked in
            ' ConvertiDaXml.
            Return "GeoPaloMetQbJamLan"
        Else
            Return ns_prefix & ":GeoPaloMetQbJamLan"
        End If
    End Function
End Class
