' Estimates the limit shaft friction of a pile from CPT cone resistance (qc) using the De Beer
' correlation, and writes the matching text into a calculation report. CalcolaQs runs three
' inherited steps, where step 1 returns the CPT index used by steps 2 and 3; CalcolaFs fills the
' per-test friction arrays in the shared GeoDatiPalo, one entry per test, using CalcolaAttr. The
' Indicato overloads decide whether the method suits a given pile type and soil. Equality, cloning
' and XML handling add nothing beyond the type identity and a version attribute, so the base class
' carries all persistent state.
Imports MideVan.Geo
Imports MideVan.UMisConvenzioni
Imports Risorse


''' <summary>
''' The class has no fields of its own, so every instance behaves the same and differs only in the
''' state held by GeoPaloMetQs.
''' </summary>
<Serializable()> Public NotInheritable Class GeoPaloMetQsDeBeer
    Inherits GeoPaloMetQs


    '--------------------------------------------------------------------------------------
    Public Shared Overloads Function Nome() As String
        ' The bare method name is reused by Nome(ns) and both Descrizione overloads, so changing
        ' it changes all of their output.
        Return "De Beer"
    End Function


    '--------------------------------------------------------------------------------------
    Public Shared Overloads Function Descrizione() As String
        Return "Correlazione empirica con i risultati di prova CPT suggerita da De Beer (1985). " & _
               "Questo metodo e' applicabile a terreni non coesivi, solo per pali infissi."
    End Function


    '--------------------------------------------------------------------------------------
    Public Shared Overloads Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim par As New RelEParagrafo(rl)
        ' The report paragraph is bound to rl through its constructor, while the formula is added
        ' afterwards as a separate paragraph by RelFormula.
        par.Inserisci("La capacità portante può essere valutata in base ai risultati " & _
                      "di prove penetrometrice statiche. " & _
                      "La correlazione proposta da De Beer (1985) e' espressa " & _
                      "dalle seguenti correlazioni.")
        par.Inserisci(" Questo metodo e' applicabile a terreni non coesivi, " & _
                      "solo per pali infissi.")

        ' formula
        RelFormula(rl)

    End Sub


    '--------------------------------------------------------------------------------------
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)

        ' This paragraph is built without a target and is attached to rl only at the end through
        ' Aggiungi, so nothing appears in the report until every run is inserted.
        Dim par As New RelEParagrafo

        Dim ts1 As New RelTesto : ts1.Stringa = "f"
        par.Inserisci(ts1)
        ' Each subscript is a separate run that gets its own style from StileCrea before its
        ' position is set to Pedice, so only that run is lowered and the plain runs around it stay
        ' in normal position.
        Dim ts2 As New RelTesto : ts2.Stringa = "s,lim" : ts2.StileCrea()
        ts2.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(ts2)

        Dim ts3 As New RelTesto : ts3.Stringa = " = "
        par.Inserisci(ts3)
        Dim ts4 As New RelTesto : ts4.Stringa = "q"
        par.Inserisci(ts4)
        Dim ts5 As New RelTesto : ts5.Stringa = "c" : ts5.StileCrea()
        ts5.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(ts5)
        Dim ts6 As New RelTesto : ts6.Stringa = "/200 se q"
        par.Inserisci(ts6)
        Dim ts7 As New RelTesto : ts7.Stringa = "c" : ts7.StileCrea()
        ts7.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(ts7)
        ' Together the runs read "fs,lim = qc/200 se qc > 20 MPa, fs,lim = qc/150 se qc < 10
        ' MPa."; the thresholds are literal text and are not taken from CalcolaAttr.
        Dim ts6a As New RelTesto : ts6a.Stringa = "> 20 MPa, "
        par.Inserisci(ts6a)

        Dim ts8 As New RelTesto : ts8.Stringa = "f"
        par.Inserisci(ts8)
        Dim ts9 As New RelTesto : ts9.Stringa = "s,lim" : ts9.StileCrea()
        ts9.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(ts9)
        Dim ts10 As New RelTesto : ts10.Stringa = " = "
        par.Inserisci(ts10)
        Dim ts11 As New RelTesto : ts11.Stringa = "q"
        par.Inserisci(ts11)
        Dim ts12 As New RelTesto : ts12.Stringa = "c" : ts12.StileCrea()
        ts12.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(ts12)
        Dim ts13 As New RelTesto : ts13.Stringa = "/150 se q"
        par.Inserisci(ts13)
        Dim ts14 As New RelTesto : ts14.Stringa = "c" : ts14.StileCrea()
        ts14.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(ts14)
        Dim ts15 As New RelTesto : ts15.Stringa = "< 10 MPa."
        par.Inserisci(ts15)

        rl.Aggiungi(par)

    End Sub


    '--------------------------------------------------------------------------------------
    Public Shared Overloads Function Indicato(ByVal ms As ModEsecPalo, _
                                    ByVal ct As GeoClasseTerreno) _
                                    As MCalIndicazione

        ' solo terreni a grana grossa sciolti non cementati
        If ct.Categoria <> GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
            ' Any soil category other than coarse-grained is rejected before the pile type is
            ' looked at.
            Return MCalIndicazione.NonIndicato
        End If
        ' caso pali infissi
        Select Case ms
            Case ModEsecPalo.Infisso
                ' Only driven piles are fully suitable, screwed piles give Cautela, and bored,
                ' continuous-flight and micropiles are not suitable; a pile type outside the
                ' listed cases falls through to NonIndicato below.
                Return MCalIndicazione.Indicato
            Case ModEsecPalo.Avvitato
                Return MCalIndicazione.Cautela
            Case ModEsecPalo.Trivellato, ModEsecPalo.ElicaContinua
                Return MCalIndicazione.NonIndicato
            Case ModEsecPalo.Micropalo
                Return MCalIndicazione.NonIndicato
        End Select

        Return MCalIndicazione.NonIndicato

    End Function


    '--------------------------------------------------------------------------------------
    Public Shared Overloads Function Indicato(ByVal ms As ModEsecPalo, _
                                    ByVal ct As GeoClasseRoccia) _
                                    As MCalIndicazione
        ' Rock is never suitable for this method, whatever the pile type.
        Return MCalIndicazione.NonIndicato
    End Function


    '--------------------------------------------------------------------------------------
    Public Shared Function CalcolaAttr(ByVal qc As Double) As Double

        ' Both candidate ratios are computed up front: qc/150 applies at or below 100 and qc/200
        ' at or above 200, in the same units as qc.
        Dim qsa As Double = qc / 150.0#
        Dim qsb As Double = qc / 200.0#

        ' Between the two breakpoints the result is a linear blend from qc/150 to qc/200; for
        ' example qc = 150 gives qsa = 1, qsb = 0.75 and 1 + 50 × (−0.25) / 100 = 0.875, and qc =
        ' 80 gives 80/150 ≈ 0.533.
        If qc <= 100 Then : Return qsa
        ElseIf qc >= 200 Then : Return qsb
        Else : Return qsa + (qc - 100.0#) * (qsb - qsa) / 100.0#
        End If

    End Function


    '--------------------------------------------------------------------------------------
    Public Sub New()
    End Sub


    '--------------------------------------------------------------------------------------
    Public Sub New(ByVal m As GeoPaloMetQsDeBeer)
        ' The copy constructor passes the source straight to the base, which holds all the
        ' copyable state.
        MyBase.New(m)
    End Sub


    '--------------------------------------------------------------------------------------
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, _
                                           ByVal ida As Integer, _
                                           ByVal iqc As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal rel As GeoPalo.OpzRelazione, _
                                           ByVal eer As IErrAscoltatoreEsteso) _
                                           As Boolean

        '--------------------------------------------------------------------------------------
        ' azzera tutto
        '--------------------------------------------------------------------------------------
        If dp.QcStratoInd(iqc) >= 0 Then

            ' The friction values of the layer tied to this CPT are cleared first, so an early
            ' return below (for example on liquefied soil) leaves zeros and not results from an
            ' earlier run.
            For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0.0#
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0.0#
            Next

        End If

        ' The shared data check gets the same constant 4 that CalcolaQs passes to step 1; a failed
        ' check aborts with False after the arrays have been cleared.
        If Not ControllaDatiPerQs(dp, ida, iqc, 4, rel, eer) Then Return False

        ' controllo qc liquefatto
        If Not dp.QcLiqOk(iqc) Then
            ' Liquefied soil is treated as a valid result with zero friction, so True is returned
            ' and only an explanatory sentence goes into the report.
            If rel IsNot Nothing Then
                Dim par As New RelEParagrafo(rel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si " & _
                              "assume pertanto resistenza nulla.")
            End If
            ' The early return leaves QcFsc and QcFst at the zeros set above.
            Return True
        End If
        '--------------------------------------------------------------------------------------

        For isp As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1

            ' One compressive friction value is computed per test, and the tensile value is the
            ' same number scaled by the tensile coefficient from the calculation options.
            Dim fsc As Double = CalcolaAttr(dp.QcQcCpt(isp, iqc))
            Dim fst As Double = fsc * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(isp, iqc) = fsc
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(isp, iqc) = fst
        Next


        ' relazione di calcolo
        If rel IsNot Nothing Then

            ' UM
            Dim oum As UMis.OpzTesto = UMis.OpzTesto.Predefinito

            ' paragrafo
            Dim pf As New RelEParagrafo(rel.Relazione)

            ' sigle di qc
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then

                ' un valore con nome
                pf.Inserisci("Alla quota di interesse si ha una resistenza alla punta q")
                ' The overload with a position argument writes "c" as a subscript so that the text
                ' reads as qc.
                pf.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                pf.Inserisci(" di ")
                ' With a single test the value is written with its unit through the full text
                ' options oum.
                pf.Inserisci(dp.QcQcCpt(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum)

            Else

                ' piu' valori con nome
                pf.Inserisci("Alla quota di interesse si riscontrano i seguenti valori " & _
                             "di resistenza alla punta q")
                pf.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ' With several tests the count is shown first, then the bare numbers, and the unit
                ' symbol is written once at the end through OpzioniSimbolo.
                pf.Inserisci(String.Format(" ({0} prove): ", _
                                           dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))

                ' lista di qc con num
                For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then pf.Inserisci(", ")
                    ' OpzioniNumero writes only the number, so the values in the list carry no
                    ' repeated unit.
                    pf.Inserisci(dp.QcQcCpt(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniNumero)
                Next
                ' um x tutti
                pf.Inserisci(" ")
                pf.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniSimbolo)

            End If

            ' This sentence sits between the qc values and the friction values in both the single
            ' and the multiple-test branch.
            pf.Inserisci(". L'attrito palo-terreno è valutato come una frazione di questo " & _
                         "valore, a cui è applicato un limite superiore. ")

            ' lista di fs
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then

                pf.Inserisci("L'attrito laterale calcolato è ")
                ' The single friction value is read back from QcFsc index 0, which the loop above
                ' has just filled.
                pf.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum)

            Else

                ' valori per ogni fs
                pf.Inserisci("I valori di attrito laterale calcolati sono: ")
                For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then pf.Inserisci(", ")
                    ' Only the compressive values QcFsc are reported; the tensile values QcFst are
                    ' stored but not listed in the text.
                    pf.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniNumero)
                Next

                ' um x tutti
                pf.Inserisci(" ")
                pf.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniSimbolo)

            End If

            ' termine frase
            pf.Inserisci(".")

        End If

        ' The result is True whether or not a report was requested.
        Return True

    End Function

    '--------------------------------------------------------------------------------------
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, _
                                         ByVal ist As Integer, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, _
                                         ByVal orel As GeoPalo.OpzRelazione, _
                                         ByVal eer As IErrAscoltatoreEsteso) _
                                         As Boolean

        ' Calcola fs
        Dim iqc As Integer = CalcolaQsConSommaFs1(dp, ist, _
                                                  MCalPaloQs.DeBeer, 4, fsic, orel, eer)
        ' A negative index from step 1 means there is no usable CPT, and steps 2 and 3 are skipped
        ' because they need that index.
        If iqc < 0 Then Return False

        ' esegue calcolo resistenze laterali
        If Not CalcolaQsConSommaFs2(dp, ist, iqc, fsic, orel, eer) Then Return False

        ' inserisce in output grafici
        Return CalcolaQsConSommaFs3(dp, ist, iqc, fsic, orel, eer)

    End Function


    '--------------------------------------------------------------------------------------
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, _
                                       ByVal ist As Integer, _
                                       ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' inserisce descrizione
        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        ' controlli

        ' terreno
        Dim tp As GeoTerreno = dp.StTerreno(ist)
        If tp Is Nothing Then
            ' Layers are reported counting from 1, while ist counts from 0.
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return MCalIndicazione.NonIndicato
        End If

        ' se non sciolto non e' idoneo
        If tp.Tipo <> TipoTerreno.Terreno Then
            ' Rock, or any type other than loose soil, is rejected before the soil class is read.
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return MCalIndicazione.NonIndicato
        End If

        ' calcola
        Dim mi As Geo.MCalIndicazione
        ' The verdict from the pile type and soil class is written to the report before the CPT
        ' check, so a report can show a suitability statement followed by an error.
        mi = Indicato(dp.Palo.Tipo, tp.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(mi, rl)

        ' The missing-CPT check is applied only when cdd is True, so without it a soil can be
        ' marked suitable even with no tests.
        If cdd AndAlso dp.ProvaCPTNumero <= 0 Then
            GeoPalo.AggiungiTestoRelErrore("Non sono definite prove CPT.", rl)
            Return MCalIndicazione.NonIndicato
        End If

        Return mi

    End Function


    '--------------------------------------------------------------------------------------
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, _
                                 ByVal ist As Integer, _
                                 ByVal liv As Util.Scala5Valori)

        ' niente da calcolare per metodo De Beer

    End Sub


    '--------------------------------------------------------------------------------------
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' With ns True this gives the bare name "De Beer"; otherwise it gives the sentence Metodo
        ' "De Beer".
        If ns Then : Return Nome()
        Else : Return String.Format("Metodo ""{0}"".", Nome())
        End If
    End Function


    '--------------------------------------------------------------------------------------
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' With ino True the description is prefixed with "Metodo De Beer. ".
        If ino Then : Return "Metodo " & Nome() & ". " & Descrizione()
        Else : Return Descrizione()
        End If
    End Function


    '--------------------------------------------------------------------------------------
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        ' Zero is returned unconditionally because the class has no settings of its own to check.
        Return 0

    End Function


    '--------------------------------------------------------------------------------------
    Public Overrides Function Clone() As GeoPaloMetQs
        ' The copy goes through the copy constructor, so the base decides what is copied.
        Return New GeoPaloMetQsDeBeer(Me)
    End Function


    '--------------------------------------------------------------------------------------
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' base
        If Not MyBase.Equals(obj) Then Return False

        ' oggetto nullo
        If obj Is Nothing Then Return False

        ' tipo diverso
        If Not TypeOf obj Is GeoPaloMetQsDeBeer Then Return False

        ' Once the base comparison passes, matching type is enough, since the class adds no fields
        ' to compare.
        Return True

    End Function


    '--------------------------------------------------------------------------------------
    Public Shared Operator =(ByVal a As GeoPaloMetQsDeBeer, ByVal b As GeoPaloMetQsDeBeer) As Boolean

        ' A Nothing left operand yields True only when b is also Nothing.
        If a Is Nothing Then Return b Is Nothing
        ' A non-Nothing left operand defers to Equals, so the comparison follows the same rules as
        ' the override above.
        Return a.Equals(b)

    End Operator


    '--------------------------------------------------------------------------------------
    Public Shared Operator <>(ByVal a As GeoPaloMetQsDeBeer, ByVal b As GeoPaloMetQsDeBeer) As Boolean
        ' Inequality is defined as the negation of =, so the two operators cannot disagree.
        Return Not (a = b)
    End Operator

    ' XML
    '--------------------------------------------------------------------------------------
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        ' The wrapper element carries a version attribute in the same namespace, and the base
        ' content is written nested inside it.
        wrt.WriteStartElement("GeoPaloMetQsDeBeer", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()

    End Sub


    '--------------------------------------------------------------------------------------
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)


        '<GeoPaloMetQsDeBeer versione="1.0">
        If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsDeBeer") Then
            ' The reader must be positioned on this class's own element, otherwise the read stops
            ' with a name exception.
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsDeBeer", rdr.LocalName)
        End If

        ' versione
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            ' The version must be the first attribute; an element without attributes, or whose
            ' first attribute has another name, is rejected.
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsDeBeer", "versione")
        End If
        ' Only version "1.0" is accepted, matching what ConvertiInXml writes.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsDeBeer", rdr.Value)


        ' legge MyBase
        rdr.MoveToElement()
        ' The element depth is recorded after returning from the attribute, so the loop can tell
        ' when it has left this element.
        Dim dp As Integer = rdr.Depth
        rdr.Read()
        ' An empty element (no child nodes) ends the read here and leaves the base state
        ' unchanged.
        If rdr.Depth <= dp Then Exit Sub
        Do
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                ' Non-element nodes such as whitespace are skipped until the first child element,
                ' which is handed to the base; the loop then exits, so any later child elements
                ' are not passed to the base.
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, dp)
                Exit Do
            Else
                rdr.Read()
            End If
        Loop Until rdr.Depth <= dp

    End Sub


    '--------------------------------------------------------------------------------------
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the unqualified name, and any other prefix is joined with a
        ' colon.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQsDeBeer"
        Else
            Return ns_prefix & ":" & "GeoPaloMetQsDeBeer"
        End If
    End Function

End Class
