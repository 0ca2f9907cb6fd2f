' Writes the summary calculation report for a shallow-footing bearing-capacity model and supports
' the model's copying, XML persistence and equality. The report runs in a fixed order: units,
' load-case tables, per-case check flags, safety coefficients, overturning and uplift tables, then
' bearing-capacity and sliding summaries drawn from the results of the current footing shape.
' Cloning and the XML reader and writer all handle the same three parts, the data m_d, options m_o
' and results m_r, and the reader expects them in the order the writer emits them. The nested
' ModFondazione keeps the footing geometry and unit weights and derives from them the
' contact-plane centre, volumes, weights and plan extents.
Imports MideVan.Model
Imports MideVan.G2d
Imports MideVan.G3d
Imports MideVan.Geo


Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

    ''' <summary>
    ''' Appends paragraphs and tables to rel in report order. It stops after a single explanatory
    ''' paragraph when no load case asks for any of the four checks, counted through
    ''' m_d.CasNumeroTipoVerificaGeo and m_d.CasNumeroTipoVerificaEqu.
    ''' </summary>
    Protected Overrides Sub EseguiRelazioneRiassunta(ByVal rel As RelRelazione, ByVal ind As IndicazioniRelazione)
        'Dati vari
        Dim par As RelEParagrafo = Nothing
        Dim tab As RelETabella = Nothing
        Dim trg As RelTabRiga = Nothing
        Dim tcl As RelTabCella = Nothing
        ' Filled by GeneraOpzioniFondSup and used only by the DescrizioneRisultatiRiassunti calls
        ' in the shape branch.
        Dim ocr As GeoFondSup.OpzCalcolo
        Dim oum As UMis.OpzTesto = Nothing
        ' The one options object passed to every GeoFondSup and RelazioneTabella* call below, so
        ' the unit and image settings copied from ind reach all of them.
        Dim orel As GeoFondSup.OpzRelazione

        trg = Nothing
        tcl = Nothing

        'Opzioni di relazione
        orel = New GeoFondSup.OpzRelazione(rel)
        orel.UMConvenzioni = ind.UMConvenzioni
        orel.UMSistema = ind.UMSistema
        orel.PixelImmagini = ind.PixelImmagini
        ' These three flags are switched off before orel is handed to the shared GeoFondSup
        ' routines.
        orel.InserisciDescrizioneMetodoCalcolo = False
        orel.InserisciDescrizioneFondazione = False
        orel.InserisciDescrizioneTerreno = False

        'Opzioni di unita di misura
        oum = UMis.OpzTesto.Predefinito

        'Inizio relazione di calcolo
        par = New RelEParagrafo(rel)
        par.Inserisci("CALCOLO DI CAPACITA' PORTANTE")
        ' The name line is written only when Descrizione is non-empty.
        If Not String.IsNullOrEmpty(Descrizione) Then
            par.ACapo()
            par.Inserisci("Nome: " & Descrizione)
        End If

        'Parametri di calcolo
        par.ACapo()
        par.Inserisci("Unità di misura: ")
        ' Builds one line of symbols. Forces, lengths and stresses come from the unit conventions
        ' and the plane angle from the unit system, separated by ";" and closed by ".".
        par.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, oum.OpzioniSimbolo)
        par.Inserisci(";")
        par.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oum.OpzioniSimbolo)
        par.Inserisci(";")
        par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oum.OpzioniSimbolo)
        par.Inserisci(";")
        par.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, oum.OpzioniSimbolo)
        par.Inserisci(".")

        ' Computed before the early-exit test, so it is built even when the method then stops.
        ocr = GeneraOpzioniFondSup()

        'Sondaggio
        Dim gssp As GeoSondStrPiana2d = m_d.Stratigrafia.SondaggioVerticale()

        ' Each count is the number of cases requesting that check. All four must be zero or
        ' negative for the early exit below to fire.
        Dim numgeo As Integer = m_d.CasNumeroTipoVerificaGeo(Comportamento.Drenato)
        Dim numgeond As Integer = m_d.CasNumeroTipoVerificaGeo(Comportamento.NonDrenato)
        Dim numequrib As Integer = m_d.CasNumeroTipoVerificaEqu(ModTipoVerificaEqu.Ribaltamento)
        Dim numequsol As Integer = m_d.CasNumeroTipoVerificaEqu(ModTipoVerificaEqu.Sollevamento)
        If numgeo <= 0 AndAlso numgeond <= 0 AndAlso numequrib <= 0 AndAlso numequsol <= 0 Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Non sono presenti casi di carico o non sono richieste verifiche per nessun caso.")
            Exit Sub
        End If

        ' Combines flags, for example three drained cases and no undrained ones give Drenato
        ' alone. This set limits which safety coefficients DescrizioneCoeffSicurezzaCapPort
        ' writes.
        Dim vergeo As Geo.Comportamento = 0
        If numgeo > 0 Then vergeo = vergeo Or Geo.Comportamento.Drenato
        If numgeond > 0 Then vergeo = vergeo Or Geo.Comportamento.NonDrenato

        Dim verequ As ModTipoVerificaEqu = ModTipoVerificaEqu.Nessuna
        If numequrib > 0 Then verequ = verequ Or ModTipoVerificaEqu.Ribaltamento
        If numequsol > 0 Then verequ = verequ Or ModTipoVerificaEqu.Sollevamento

        'Casi
        Dim cass() As GeoDatiFondSupCasoCarico = GeneraCasiFondSup(Geo.Comportamento.Nessuno)
        par = New RelEParagrafo(rel)
        par.Inserisci("Riassunto dei Casi di calcolo analizzati.")

        ' Three-column table with a title cell spanning all three columns, then a header row. Each
        ' case adds two rows: one with index, name and range of sextet labels, and one full-width
        ' row listing the named sextets.
        tab = New RelETabella(orel.Relazione)
        trg = New RelTabRiga(tab)
        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.IntervalloColonne = 3
        tcl.Inserisci("Indici e nomi dei casi di carico")

        trg = New RelTabRiga(tab)

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Caso")

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Nome")

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Sestetti")
        For i As Integer = 0 To m_d.CasNumero - 1
            trg = New RelTabRiga(tab)

            tcl = New RelTabCella(trg)
            ' Case numbers are shown one-based, while m_d is read with the zero-based i.
            tcl.Inserisci(String.Format("{0}", i + 1))

            tcl = New RelTabCella(trg)
            tcl.Inserisci(m_d.CasNome(i))

            tcl = New RelTabCella(trg)
            ' Zero or fewer sextets give " - ", and exactly one gives "i-1". More give a two-line
            ' range: the second case (i = 1) with 4 sextets prints "da 2-1", a line break, then "a
            ' 2-4".
            If m_d.CasSolNumero(i) <= 0 Then
                tcl.Inserisci(" - ")
            ElseIf m_d.CasSolNumero(i) = 1 Then
                tcl.Inserisci(String.Format("{0}-1", i + 1))
            Else
                tcl.Inserisci(String.Format("da {0}-1", i + 1))
                tcl.ACapo()
                tcl.Inserisci(String.Format("a {0}-{1}", i + 1, m_d.CasSolNumero(i)))
            End If

            ' Only sextets with a non-empty name are listed, joined by "; ". With names A, empty
            ' and C for case 2 the text is "2-1 A; 2-3 C".
            Dim s As New System.Text.StringBuilder
            For k As Integer = 0 To m_d.CasSolNumero(i) - 1
                If Not String.IsNullOrEmpty(m_d.CasSolNome(i, k)) Then
                    If s.Length > 0 Then s.Append("; ")
                    s.AppendFormat("{0}-{1} ", i + 1, k + 1)
                    s.Append(m_d.CasSolNome(i, k))
                End If
            Next

            ' This row is added even when s is empty, so every case takes exactly two rows.
            trg = New RelTabRiga(tab)

            tcl = New RelTabCella(trg)
            tcl.IntervalloColonne = 3
            tcl.Inserisci(s.ToString())
        Next

        ' Five-column table: a title spanning all columns, a header row, then one row of Si/No
        ' flags per case.
        tab = New RelETabella(orel.Relazione)
        trg = New RelTabRiga(tab)

        tcl = New RelTabCella(trg)
        tcl.IntervalloColonne = 5
        tcl.Inserisci("Elenco delle verifiche eseguite per ciascun caso.")
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray

        trg = New RelTabRiga(tab)

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Caso")

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Ver. dren.")

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Ver. non dren.")

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Ver. equ.")

        tcl = New RelTabCella(trg)
        tcl.StileCrea()
        tcl.Stile.SfoColore = Drawing.Color.LightGray
        tcl.Inserisci("Ver. upl.")

        For i As Integer = 0 To m_d.CasNumero - 1
            trg = New RelTabRiga(tab)

            tcl = New RelTabCella(trg)
            tcl.Inserisci(String.Format("{0}", i + 1))

            tcl = New RelTabCella(trg)
            ' Bit-flag test: the cell reads Si only when the Drenato bit is set in the case's
            ' mask. A case asking for both behaviours gets Si in both geotechnical columns.
            If ((m_d.CasTipoVerificaGeo(i)) And (Geo.Comportamento.Drenato)) = Geo.Comportamento.Drenato Then
                tcl.Inserisci("Si")
            Else
                tcl.Inserisci("No")
            End If

            tcl = New RelTabCella(trg)
            If ((m_d.CasTipoVerificaGeo(i)) And (Geo.Comportamento.NonDrenato)) = Geo.Comportamento.NonDrenato Then
                tcl.Inserisci("Si")
            Else
                tcl.Inserisci("No")
            End If

            tcl = New RelTabCella(trg)
            ' The same mask test on the equilibrium flags, here the overturning bit and below the
            ' uplift bit.
            If ((m_d.CasTipoVerificaEqu(i)) And (ModTipoVerificaEqu.Ribaltamento)) = ModTipoVerificaEqu.Ribaltamento Then
                tcl.Inserisci("Si")
            Else
                tcl.Inserisci("No")
            End If

            tcl = New RelTabCella(trg)
            If ((m_d.CasTipoVerificaEqu(i)) And (ModTipoVerificaEqu.Sollevamento)) = ModTipoVerificaEqu.Sollevamento Then
                tcl.Inserisci("Si")
            Else
                tcl.Inserisci("No")
            End If
        Next

        'Scrive le impostazioni per la capacita portante (vincolato dal tipo di terreno)
        par = New RelEParagrafo(rel)
        par.Inserisci("Coefficienti di sicurezza.")

        ' Coefficients are written only for the drainage behaviours gathered in vergeo, using the
        ' case list built from GeneraCasiFondSup.
        GeoFondSup.DescrizioneCoeffSicurezzaCapPort(cass, vergeo, orel, False)

        'Scrive i risultati per il ribaltamento
        If numequrib > 0 Then
            ' The overturning section appears only if at least one case requests it. The uplift
            ' section below follows the same rule.
            par = New RelEParagrafo(rel)
            par.Inserisci("Verifiche a ribaltamento.")
            RelazioneTabellaRibaltamento(orel, True)
        End If

        'Scrive i risultati per il sollevamento
        If numequsol > 0 Then
            par = New RelEParagrafo(rel)
            par.Inserisci("Verifiche a sollevamento.")
            RelazioneTabellaSollevamento(orel, True)
        End If

        'Organizza i risultati per la capacita portante
        Select Case m_d.FonForma
            ' The rectangular branch reads the *Rett result data and the circular branch reads the
            ' *Circ data. A shape matching neither case adds nothing after the equilibrium
            ' sections.
            Case Forma.Rettangolare
                'Capacita portante
                par = New RelEParagrafo(rel)
                par.Inserisci("Verifiche di capacità portante.")

                ' Jagged array with one slot per entry of m_r.Portate. A slot is Nothing when that
                ' entry has no drained rectangular data or its DatiNumero is 0. Otherwise it holds
                ' DatiCapPort(0) to DatiCapPort(n-1). For example, PortNumero 2 with 3 items and
                ' then none gives {3 items, Nothing}.
                Dim cg2(m_r.PortNumero - 1)() As GeoDatiFondSupCapPortDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerDrenRett Is Nothing OrElse .DatiFondSupVerDrenRett.DatiNumero = 0 Then
                            cg2(l) = Nothing
                        Else
                            ReDim cg2(l)(.DatiFondSupVerDrenRett.DatiNumero - 1)
                            For m As Integer = 0 To cg2(l).Length - 1
                                cg2(l)(m) = .DatiFondSupVerDrenRett.DatiCapPort(m)
                            Next
                        End If
                    End With
                Next
                ' Same rule for the undrained data, so cg2(l) and cng2(l) both describe
                ' m_r.Portate(l).
                Dim cng2(m_r.PortNumero - 1)() As GeoDatiFondSupCapPortNonDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerNonDrenRett Is Nothing OrElse .DatiFondSupVerNonDrenRett.DatiNumero = 0 Then
                            cng2(l) = Nothing
                        Else
                            ReDim cng2(l)(.DatiFondSupVerNonDrenRett.DatiNumero - 1)
                            For m As Integer = 0 To cng2(l).Length - 1
                                cng2(l)(m) = .DatiFondSupVerNonDrenRett.DatiCapPort(m)
                            Next
                        End If
                    End With
                Next
                ' The overload is picked by the element types: bearing capacity here, sliding
                ' resistance at the second call.
                GeoFondSup.DescrizioneRisultatiRiassunti(cass, cg2, cng2, ocr, orel, True)

                'Resistenza a scorrimento
                par = New RelEParagrafo(rel)
                par.Inserisci("Verifiche di resistenza a scorrimento.")

                ' Sliding reads the same source objects and uses the same Nothing-or-empty rule as
                ' bearing capacity, but takes DatiResScor instead of DatiCapPort.
                Dim rg2(m_r.PortNumero - 1)() As GeoDatiFondSupResScorDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerDrenRett Is Nothing OrElse .DatiFondSupVerDrenRett.DatiNumero = 0 Then
                            rg2(l) = Nothing
                        Else
                            ReDim rg2(l)(.DatiFondSupVerDrenRett.DatiNumero - 1)
                            For m As Integer = 0 To rg2(l).Length - 1
                                rg2(l)(m) = .DatiFondSupVerDrenRett.DatiResScor(m)
                            Next
                        End If
                    End With
                Next
                Dim rng2(m_r.PortNumero - 1)() As GeoDatiFondSupResScorNonDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerNonDrenRett Is Nothing OrElse .DatiFondSupVerNonDrenRett.DatiNumero = 0 Then
                            rng2(l) = Nothing
                        Else
                            ReDim rng2(l)(.DatiFondSupVerNonDrenRett.DatiNumero - 1)
                            For m As Integer = 0 To rng2(l).Length - 1
                                rng2(l)(m) = .DatiFondSupVerNonDrenRett.DatiResScor(m)
                            Next
                        End If
                    End With
                Next
                GeoFondSup.DescrizioneRisultatiRiassunti(cass, rg2, rng2, ocr, orel, True)

            ' Mirrors the rectangular branch item by item. Only the source members change, to
            ' DatiFondSupVerDrenCirc and DatiFondSupVerNonDrenCirc.
            Case Forma.Circolare
                'Capacita portante
                par = New RelEParagrafo(rel)
                par.Inserisci("Verifiche di capacità portante.")

                Dim cg2(m_r.PortNumero - 1)() As GeoDatiFondSupCapPortDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerDrenCirc Is Nothing OrElse .DatiFondSupVerDrenCirc.DatiNumero = 0 Then
                            cg2(l) = Nothing
                        Else
                            ReDim cg2(l)(.DatiFondSupVerDrenCirc.DatiNumero - 1)
                            For m As Integer = 0 To cg2(l).Length - 1
                                cg2(l)(m) = .DatiFondSupVerDrenCirc.DatiCapPort(m)
                            Next
                        End If
                    End With
                Next
                Dim cng2(m_r.PortNumero - 1)() As GeoDatiFondSupCapPortNonDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerNonDrenCirc Is Nothing OrElse .DatiFondSupVerNonDrenCirc.DatiNumero = 0 Then
                            cng2(l) = Nothing
                        Else
                            ReDim cng2(l)(.DatiFondSupVerNonDrenCirc.DatiNumero - 1)
                            For m As Integer = 0 To cng2(l).Length - 1
                                cng2(l)(m) = .DatiFondSupVerNonDrenCirc.DatiCapPort(m)
                            Next
                        End If
                    End With
                Next
                GeoFondSup.DescrizioneRisultatiRiassunti(cass, cg2, cng2, ocr, orel, True)

                'Resistenza a scorrimento
                par = New RelEParagrafo(rel)
                par.Inserisci("Verifiche di resistenza a scorrimento.")

                Dim rg2(m_r.PortNumero - 1)() As GeoDatiFondSupResScorDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerDrenCirc Is Nothing OrElse .DatiFondSupVerDrenCirc.DatiNumero = 0 Then
                            rg2(l) = Nothing
                        Else
                            ReDim rg2(l)(.DatiFondSupVerDrenCirc.DatiNumero - 1)
                            For m As Integer = 0 To rg2(l).Length - 1
                                rg2(l)(m) = .DatiFondSupVerDrenCirc.DatiResScor(m)
                            Next
                        End If
                    End With
                Next
                Dim rng2(m_r.PortNumero - 1)() As GeoDatiFondSupResScorNonDrenata
                For l As Integer = 0 To m_r.PortNumero - 1
                    With m_r.Portate(l)
                        If .DatiFondSupVerNonDrenCirc Is Nothing OrElse .DatiFondSupVerNonDrenCirc.DatiNumero = 0 Then
                            rng2(l) = Nothing
                        Else
                            ReDim rng2(l)(.DatiFondSupVerNonDrenCirc.DatiNumero - 1)
                            For m As Integer = 0 To rng2(l).Length - 1
                                rng2(l)(m) = .DatiFondSupVerNonDrenCirc.DatiResScor(m)
                            Next
                        End If
                    End With
                Next
                GeoFondSup.DescrizioneRisultatiRiassunti(cass, rg2, rng2, ocr, orel, True)

        End Select
    End Sub

    Public Overrides Function Clone() As ModModello
        ' MemberwiseClone copies only the references. The next lines then swap in separate clones
        ' of the data, options and results.
        Dim p As ModIperFond = DirectCast(MemberwiseClone(), ModIperFond)
        p.m_d = DirectCast(m_d.Clone(), ModIperFondDati)
        p.m_o = DirectCast(m_o.Clone(), ModIperFondOpzioni)
        p.m_r = DirectCast(m_r.Clone(), ModIperFondRisultati)

        'Riassegna i riferimenti
        p.m_r.Dati = p.m_d
        ' Together with the line above, this makes the cloned results refer to the clone's own
        ' data and options objects rather than to other instances.
        p.m_r.Opzioni = p.m_o

        Return p
    End Function

    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Writes a ModIperFond element with versione "1.0", then the base fields, data, options
        ' and results in that order. ConvertiDerivataDaXml reads them back in the same order.
        wrt.WriteStartElement("ModIperFond", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        c.ConvertiInXml(wrt, ns_uri)

        m_d.ConvertiInXml(wrt, ns_uri)
        m_o.ConvertiInXml(wrt, ns_uri)
        m_r.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()
    End Sub

    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)
        ' Rejects input whose current node is not a ModIperFond element, whose first attribute is
        ' not versione, or whose version is not exactly "1.0", each with its own exception.
        If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFond" Then Throw New ErrXmlConvNomeElementoException("ModIperFond", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModIperFond", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModIperFond", rdr.Value)
        ' Returns from the attribute to the element, so the depth taken next is the element's own
        ' depth.
        rdr.MoveToElement()

        ' Any read that reaches this depth or less means the element has ended. Parts whose child
        ' elements are missing are then left as they were: an element holding only fields and data
        ' leaves m_o and m_r unchanged.
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        If rdr.Depth <= depth Then Exit Sub

        ' Skips whitespace, comments and other non-element nodes up to the next child element. The
        ' same loop runs before each part.
        While rdr.NodeType <> System.Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        End While

        c.ConvertiDaXml(rdr, ns_uri)
        While rdr.NodeType <> System.Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        End While

        m_d.ConvertiDaXml(rdr, ns_uri)
        While rdr.NodeType <> System.Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        End While

        m_o.ConvertiDaXml(rdr, ns_uri)
        While rdr.NodeType <> System.Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        End While

        m_r.ConvertiDaXml(rdr, ns_uri)

        XmlConv.XmlEsciDaElemento(rdr, depth)
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison runs first. The three parts are then compared with Object.Equals,
        ' which treats two Nothing values as equal and one Nothing as unequal.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModIperFond Then Return False

        Dim m As ModIperFond = DirectCast(obj, ModIperFond)
        If Not Object.Equals(m_d, m.m_d) Then Return False
        If Not Object.Equals(m_o, m.m_o) Then Return False
        If Not Object.Equals(m_r, m.m_r) Then Return False
        Return True
    End Function

    <Serializable()> _
    Partial Friend Class ModFondazione
        Implements System.ICloneable
        Implements IXmlConvertibile
        Implements IGeoFondSupRettangolare
        Implements IGeoFondSupCircolare

        ''' <summary>
        ''' Centre of the footing's lower face. The upper face lies Altezza above it, as
        ''' CentroBaseSuperiore shows.
        ''' </summary>
        Private m_c As G3dPunto
        Private m_fo As G2d.Forma
        Private m_frlx As Double 'retta lato x
        Private m_frly As Double 'retta lato y
        ''' <summary>
        ''' Rotation axis and angle of the rectangle's tilt. The angle is stored in degrees, and
        ''' RetAngoloRotazioneRad is a radian view of the same field.
        ''' </summary>
        Private m_frar As G2d.AsseCartesiano
        Private m_frtr As Double
        Private m_fcd As Double 'circ diametro
        Private m_hz As Double 'alto
        ''' <summary>
        ''' Height and side projection of the bedding layer. The layer counts only when both are
        ''' positive, as SottofondoAttivo requires.
        ''' </summary>
        Private m_sa As Double 'soto alto
        Private m_sf As Double 'soto fuoriuscita
        ''' <summary>
        ''' Unit weights of footing and bedding layer, multiplied by the matching volumes in
        ''' PesoFondazione and PesoSottofondo.
        ''' </summary>
        Private m_gf As Double 'gamma
        Private m_gs As Double 'gamma
        ''' <summary>
        ''' Offset from the upper-face centre to the point where actions are applied, used by
        ''' PuntoSollecitazioni.
        ''' </summary>
        Private m_spas As G3dVettore

        ''' <summary>
        ''' Defaults to a 400 by 400 untilted rectangle, a 450 diameter for the circular shape, a
        ''' height from m_ddi_bord and a zero bedding layer, so SottofondoAttivo starts False.
        ''' </summary>
        Friend Sub New()
            m_c = G3dPunto.Zero
            m_fo = Forma.Rettangolare
            m_frlx = 400
            m_frly = 400
            m_frar = AsseCartesiano.Nessuno
            m_frtr = 0
            m_fcd = 450
            m_hz = ModIperFond.m_ddi_bord
            m_sa = 0
            m_sf = 0
            m_gf = 25 / 10000
            m_gs = 24.0 / 10000
            m_spas = G3dVettore.Zero
        End Sub

        Friend Property Centro() As G3dPunto
            Get
                Return m_c
            End Get
            Set(ByVal value As G3dPunto)
                m_c = value
            End Set
        End Property

        Friend Property Forma() As G2d.Forma
            Get
                Return m_fo
            End Get
            Set(ByVal value As G2d.Forma)
                m_fo = value
            End Set
        End Property

        Friend Property RetLatoX() As Double
            Get
                Return m_frlx
            End Get
            Set(ByVal value As Double)
                m_frlx = value
            End Set
        End Property

        Friend Property RetLatoY() As Double
            Get
                Return m_frly
            End Get
            Set(ByVal value As Double)
                m_frly = value
            End Set
        End Property

        Friend Property RetAsseRotazione() As G2d.AsseCartesiano
            Get
                Return m_frar
            End Get
            Set(ByVal value As G2d.AsseCartesiano)
                m_frar = value
            End Set
        End Property

        Friend Property RetAngoloRotazione() As Double
            Get
                Return m_frtr
            End Get
            Set(ByVal value As Double)
                m_frtr = value
            End Set
        End Property

        Friend Property RetAngoloRotazioneRad() As Double
            Get
                Return (m_frtr * Math.PI / 180)
            End Get
            Set(ByVal value As Double)
                ' Converts radians back to degrees on storage, so a value of 0.5236 is stored as
                ' about 30.
                m_frtr = (value * 180 / Math.PI)
            End Set
        End Property

        Friend Property CerDiametro() As Double
            Get
                Return m_fcd
            End Get
            Set(ByVal value As Double)
                m_fcd = value
            End Set
        End Property

        Friend Property Altezza() As Double
            Get
                Return m_hz
            End Get
            Set(ByVal value As Double)
                m_hz = value
            End Set
        End Property

        Friend Property SottofondoAltezza() As Double
            Get
                Return m_sa
            End Get
            Set(ByVal value As Double)
                m_sa = value
            End Set
        End Property

        Friend Property SottofondoFuoriuscita() As Double
            Get
                Return m_sf
            End Get
            Set(ByVal value As Double)
                m_sf = value
            End Set
        End Property

        Friend ReadOnly Property SottofondoAttivo() As Boolean
            Get
                ' A layer with height but zero projection, or the reverse, is ignored by every
                ' volume, weight, extent and centre method.
                Return m_sa > 0 AndAlso m_sf > 0
            End Get
        End Property

        Friend Property PesoDiVolumeFondazione() As Double
            Get
                Return m_gf
            End Get
            Set(ByVal value As Double)
                m_gf = value
            End Set
        End Property

        Friend Property PesoDiVolumeSottofondo() As Double
            Get
                Return m_gs
            End Get
            Set(ByVal value As Double)
                m_gs = value
            End Set
        End Property

        Friend Property ScostamentoPuntoSollecitazioni() As G3dVettore
            Get
                Return m_spas
            End Get
            Set(ByVal value As G3dVettore)
                m_spas = value
            End Set
        End Property

        ''' <summary>
        ''' Starts from the lower-face centre. For a tilted rectangle it lowers z by half the side
        ''' across the axis times tan of the angle, and it then lowers z by the bedding height when
        ''' the layer is active.
        ''' </summary>
        Friend Function CentroPianoPosa() As G3dPunto
            Dim p As G3dPunto = m_c

            Select Case m_fo

                Case Forma.Rettangolare
                    If m_frtr <> 0 Then
                        Select Case m_frar
                            Case AsseCartesiano.AsseX
                                If m_frtr < 0 Then
                                    ' Both branches lower z by the same amount. At +10 or −10
                                    ' degrees about AsseX with a Y side of 400, the shift is
                                    ' 0.5·400·0.1763 ≈ 35.3 downward. Rotation about AsseX uses
                                    ' the Y side, and rotation about AsseY uses the X side.
                                    p.z = p.z + (0.5 * m_frly * Math.Tan(m_frtr * Math.PI / 180))
                                Else
                                    p.z = p.z - (0.5 * m_frly * Math.Tan(m_frtr * Math.PI / 180))
                                End If
                            Case AsseCartesiano.AsseY
                                If m_frtr < 0 Then
                                    p.z = p.z + (0.5 * m_frlx * Math.Tan(m_frtr * Math.PI / 180))
                                Else
                                    p.z = p.z - (0.5 * m_frlx * Math.Tan(m_frtr * Math.PI / 180))
                                End If
                        End Select
                    End If

                    ' A 20-high active layer then lowers the point by a further 20.
                    If Me.SottofondoAttivo Then p.z = p.z - m_sa

                Case Forma.Circolare
                    If Me.SottofondoAttivo Then p.z = p.z - m_sa

            End Select

            Return p
        End Function

        Friend Function CentroBaseSuperiore() As G3dPunto
            ' Upper-face centre: the lower-face centre raised by the footing height.
            Return m_c.Traslato(0, 0, m_hz)
        End Function

        Friend Function PuntoSollecitazioni() As G3dPunto
            Return CentroBaseSuperiore().Traslato(m_spas)
        End Function

        Friend Function BaricentroSottofondo() As G3dPunto
            ' Mid-height of the bedding layer. With a contact plane at z = −20 and a layer 20
            ' high, the result is z = −10. With no active layer it returns the contact-plane
            ' centre unchanged.
            Dim p As G3dPunto = CentroPianoPosa()

            If Not Me.SottofondoAttivo Then Return p

            Return p.Traslato(0, 0, 0.5 * m_sa)
        End Function

        Friend Function VolumeFondazione() As Double
            Dim v As Double = 0

            Select Case m_fo

                Case Forma.Rettangolare
                    ' An untilted rectangle is a plain box, for example 400·400·100 = 16,000,000.
                    If m_frar = AsseCartesiano.Nessuno OrElse m_frtr = 0 Then
                        v = m_frlx * m_frly * m_hz
                    Else
                        ' A tilted footing is a prism with trapezoidal section: height a at
                        ' one side and b = a + L·|tan θ| at the other. With height 100, sides
                        ' 400 and 10 degrees, b ≈ 170.5 and the volume ≈ 0.5·270.5·400·400 ≈
                        ' 21,640,000. A negative angle drops the other edge by as much.
                        Dim a As Double = m_hz
                        Dim b As Double = 0

                        Select Case m_frar
                            Case AsseCartesiano.AsseX : b = a + m_frly * Math.Abs(Math.Tan(m_frtr * Math.PI / 180.0))
                            Case AsseCartesiano.AsseY : b = a + m_frlx * Math.Abs(Math.Tan(m_frtr * Math.PI / 180.0))
                        End Select
                        v = 0.5 * (a + b) * m_frly * m_frlx
                    End If

                Case Forma.Circolare
                    ' Disc area πd²/4 times height. A diameter of 450 and a height of 100 give
                    ' about 15,904,313.
                    v = Math.PI * 0.25 * m_fcd * m_fcd * m_hz

            End Select

            Return v
        End Function

        Friend Function VolumeSottofondo() As Double
            Dim v As Double = 0

            ' Zero when no bedding layer is active.
            If Not Me.SottofondoAttivo Then Return v

            Select Case m_fo

                Case Forma.Rettangolare
                    ' The plan grows by the projection on every side. A 400 by 400 footing with a
                    ' projection of 50 and a height of 20 gives 500·500·20 = 5,000,000.
                    v = (m_frlx + 2 * m_sf) * (m_frly + 2 * m_sf) * m_sa
                Case Forma.Circolare
                    v = Math.PI * 0.25 * (m_fcd + 2 * m_sf) * (m_fcd + 2 * m_sf) * m_sa

            End Select

            Return v
        End Function

        Friend Function PesoFondazione() As Double
            Dim v As Double
            Dim p As Double

            v = Me.VolumeFondazione()
            ' Weight is volume times unit weight: 16,000,000 · 25/10000 = 40,000 for the default
            ' box with a height of 100.
            p = v * m_gf

            Return p
        End Function

        Friend Function PesoSottofondo() As Double
            Dim v As Double
            Dim p As Double

            v = Me.VolumeSottofondo()
            p = v * m_gs

            Return p
        End Function

        ''' <summary>
        ''' Plan width along X at the contact plane, including twice the projection when the bedding
        ''' layer is active. The circular shape returns the same diameter for X and Y, and any other
        ''' shape gives 0.
        ''' </summary>
        Friend Function IngombroPianoPosaX() As Double
            Select Case m_fo

                Case Forma.Rettangolare
                    If Me.SottofondoAttivo Then Return m_frlx + 2 * m_sf
                    Return m_frlx

                Case Forma.Circolare
                    If Me.SottofondoAttivo Then Return m_fcd + 2 * m_sf
                    Return m_fcd

            End Select

            Return 0
        End Function

        Friend Function IngombroPianoPosaY() As Double
            Select Case m_fo

                Case Forma.Rettangolare
                    If Me.SottofondoAttivo Then Return m_frly + 2 * m_sf
                    Return m_frly

                Case Forma.Circolare
                    If Me.SottofondoAttivo Then Return m_fcd + 2 * m_sf
                    Return m_fcd

            End Select

            Return 0
        End Function

    End Class

End Class
