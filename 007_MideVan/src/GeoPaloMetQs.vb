' Two skin-friction methods for pile design, one per class, each turning SPT blow counts at a
' computation point into limit lateral friction for compression and tension. Both classes derive
' from GeoPaloMetQs. In each class, the shared Indicato overloads grade suitability from the pile
' execution type and the soil class, and CalcolaAttr holds the correlation; the instance Indicato
' checks the layer's soil and the presence of SPT tests before relying on them. CalcolaQs drives
' the base class's three-step summation with the method's identifier, while CalcolaFs fills the
' QcFsc and QcFst arrays in dp.Portate.QsDati and can write an Italian report paragraph. Each
' class round-trips to XML as a wrapper element with a versione attribute of 1.0 around the
' base-class content.
Option Strict On
Option Explicit On

Imports System.Xml

''' <summary>
''' Meyerhof correlation. The class declares no fields of its own, so cloning, equality and XML only
''' carry base-class state plus the concrete type.
''' </summary>
<Serializable()> Public NotInheritable Class GeoPaloMetQsMeyerhof
    Inherits GeoPaloMetQs

#Region "Shared"

    ''' <summary>
    ''' Shared and parameterless, so it can be called without an instance; the instance Nome and
    ''' Descrizione overrides build their text from it.
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Meyerhof"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "Correlazione empirica con i risultati di prova SPT suggerita da Meyerhof (1976). Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati."
    End Function

    ''' <summary>
    ''' Adds an introductory paragraph bound to rl, then a separate formula paragraph built by
    ''' RelFormula.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim par As New RelEParagrafo(rl)
        par.Inserisci("La capacità portante può essere valutata in base ai risultati di prove penetrometrice dinamiche. La correlazione proposta da Meyerhof (1976) e' espressa dalle seguenti correlazioni. ")
        par.Inserisci("Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati.")
        RelFormula(rl)

    End Sub

    ''' <summary>
    ''' Builds the formula run by run so that subscripts can be styled: each subscript gets its own
    ''' RelTesto with a style created on demand and set to Pedice, and plain runs stay unstyled. The
    ''' paragraph is created unbound and attached to rl with Aggiungi only at the end.
    ''' </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)

        Dim par As New RelEParagrafo()
        Dim ts As RelTesto
        ts = New RelTesto : ts.Stringa = "f" : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "s,lim" : ts.StileCrea() : ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = " = " : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "0.002 N" : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "SPT" : ts.StileCrea() : ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = " [MPa] (infisso), " : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "f" : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "s,lim" : ts.StileCrea() : ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = " = " : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "0.002 N" : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "SPT" : ts.StileCrea() : ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = " [MPa] (trivellato)." : par.Inserisci(ts)

        rl.Aggiungi(par)

    End Sub

    ''' <summary>
    ''' Any soil category other than coarse-grained soil is NonIndicato. For coarse-grained soil,
    ''' driven, bored and continuous-flight-auger piles are Indicato, and micropiles and screwed
    ''' piles get Cautela.
    ''' </summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
            Select Case ms
                Case Geo.ModEsecPalo.Infisso
                    Indicato = Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                    Indicato = Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo, Geo.ModEsecPalo.Avvitato
                    Indicato = Geo.MCalIndicazione.Cautela
            End Select
        Else
            Indicato = Geo.MCalIndicazione.NonIndicato
        End If

    End Function

    ''' <summary>
    ''' Rock layers are never graded suitable, whatever the execution type.
    ''' </summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        Indicato = Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>
    ''' Driven and screwed piles use 0.02·N with no cap, so N = 20 gives 0.4. Bored and
    ''' continuous-flight-auger piles use 0.01·N capped at 0.6, so N = 30 gives 0.3 and N = 70 gives
    ''' 0.6. Every other execution type, micropiles included, gets 0.01·N without the cap.
    ''' </summary>
    Public Shared Function CalcolaAttr(ByVal nspt As Double, ByVal mes As Geo.ModEsecPalo) As Double

        Select Case mes
            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                CalcolaAttr = 0.02 * nspt
            Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                ' The cap is continuous: at exactly N = 60 the Else branch returns 0.6, the same
                ' as 0.01 × 60.
                If nspt < 60.0 Then
                    CalcolaAttr = 0.01 * nspt
                Else
                    CalcolaAttr = 0.6
                End If
            Case Else
                CalcolaAttr = 0.01 * nspt
        End Select

    End Function

#End Region

    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Copy constructor used by Clone; all copied state is handled by the base class.
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetQsMeyerhof)

        MyBase.New(m)

    End Sub

    ''' <summary>
    ''' For every test of the layer mapped to point iqc, fills the compression friction QcFsc and
    ''' the tension friction QcFst, then describes them in the report when rel is given. Returns
    ''' False only when ControllaDatiPerQs rejects the data; liquefied soil still returns True.
    ''' </summary>
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim lfs As Geo.ModEsecPalo
        Dim i As Integer
        Dim rl As RelEParagrafo
        Dim cfc, cft As Double
        Dim nspti As Double

        ' Inizializzazione dei risultati
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Results are zeroed before validation, so a rejected or liquefied point leaves zeros
            ' rather than stale values. The reset is skipped when the point maps to no layer
            ' (negative index), because QsDati cannot be addressed with it.
            For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0.0
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0.0
            Next i
        End If
        ' On failure the method returns False with the friction values already zeroed.
        If Not Me.ControllaDatiPerQs(dp, ida, iqc, 3, rel, eer) Then Return False

        ' Verifica presenza liquefazione
        If dp.QcLiqOk(iqc) = False Then
            ' Liquefiable soil gets zero resistance: the zeros written above stay, the correlation
            ' is skipped and the method still reports success.
            If IsNothing(rel) = False Then
                rl = New RelEParagrafo(rel.Relazione)
                rl.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        ' Calcolo Qs
        lfs = dp.Palo.Tipo
        ' lfs, the pile execution type read just above, selects the CalcolaAttr branch for every
        ' test at this point.
        For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            nspti = dp.QcNSpt(i, iqc)
            cfc = CalcolaAttr(nspti, lfs)
            ' Tension friction is the compression value scaled by QsCoeffTraz. With a coefficient
            ' of 0.5, a compression friction of 0.4 gives 0.2.
            cft = cfc * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = cfc
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = cft
        Next i

        ' Preparazione della relazione
        If IsNothing(rel) = False Then
            ' The report is built only when rel is supplied. The values are already stored, so
            ' leaving out the report changes no result.
            Dim oum As UMis.OpzTesto
            oum = UMis.OpzTesto.Predefinito
            rl = New RelEParagrafo(rel.Relazione)
            ' A single test is written inline. Several tests are listed with their count and
            ' comma-separated values, each with one decimal.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rl.Inserisci(String.Format("Alla quota di interesse si ha un Nspt di {0:N1} [colpi/piede]. ", dp.QcNSpt(0, iqc)))
            Else
                rl.Inserisci("Alla quota di interesse si riscontrano i seguenti valori di Nspt")
                rl.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then rl.Inserisci(", ")
                    rl.Inserisci(String.Format("{0:N1}", dp.QcNSpt(i, iqc)))
                Next i
                rl.Inserisci(" [colpi/piede]. ")
            End If
            rl.Inserisci("L'attrito palo-terreno è valutato moltiplicando questo valore per un opportuno coefficiente,")
            rl.Inserisci(" scelto in considerazione del caso analizzato")
            ' The execution-type label ends the sentence; types without a label just close it with
            ' ". ".
            Select Case lfs
                Case Geo.ModEsecPalo.Infisso
                    rl.Inserisci(" (palo infisso). ")
                Case Geo.ModEsecPalo.Avvitato
                    rl.Inserisci(" (palo avvitato). ")
                Case Geo.ModEsecPalo.Trivellato
                    rl.Inserisci(" (palo trivellato). ")
                Case Geo.ModEsecPalo.ElicaContinua
                    rl.Inserisci(" (palo a elica continua). ")
                Case Else
                    rl.Inserisci(". ")
            End Select
            ' A single value is written with its unit using the default options. With several
            ' values, the numbers are written bare (OpzioniNumero) and the unit symbol is appended
            ' once at the end (OpzioniSimbolo).
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rl.Inserisci("L'attrito laterale calcolato è ")
                rl.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum)
            Else
                rl.Inserisci("I valori di attrito laterale calcolati sono: ")
                For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then rl.Inserisci(", ")
                    rl.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniNumero)
                Next i
                rl.Inserisci(" ")
                rl.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniSimbolo)
            End If
            rl.Inserisci(".")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Step 1 receives the method identifier and returns the computation point index iqc, negative
    ''' on failure. Steps 2 and 3 need that index, so the order is fixed, and any failure stops the
    ''' chain with False.
    ''' </summary>
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim iqc As Integer

        iqc = MyBase.CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Meyerhof, 3, fsic, orel, eer)
        If iqc < 0 Then Return False
        If Not MyBase.CalcolaQsConSommaFs2(dp, ist, iqc, fsic, orel, eer) Then Return False
        Return MyBase.CalcolaQsConSommaFs3(dp, ist, iqc, fsic, orel, eer)

    End Function

    ''' <summary>
    ''' Writes the method name first. An undefined layer soil, or a soil whose Tipo is not Terreno,
    ''' ends the check as NonIndicato with an error text. Otherwise the shared overload grades the
    ''' layer from the pile execution type and soil class.
    ''' </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        Dim idn As Geo.MCalIndicazione
        Dim tr As GeoTerreno

        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        ' Determina indicazione
        tr = dp.StTerreno(ist)
        If IsNothing(tr) Then
            ' Layers are shown one-based, so ist = 0 appears as strato 1.
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        If tr.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        idn = Me.Indicato(dp.Palo.Tipo, tr.ClasseTerreno)

        ' Restituisce indicazione
        GeoPalo.AggiungiTestoRelIdoneita(idn, rl)
        ' When cdd is True, having no SPT tests overrides the grade with NonIndicato. The
        ' suitability text is already written by then, so the report can show a grade followed by
        ' this error.
        If cdd AndAlso dp.ProvaSPTNumero <= 0 Then
            GeoPalo.AggiungiTestoRelErrore("Non sono definite prove SPT.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        Return idn

    End Function

    ''' <summary>
    ''' Empty body, so calling it leaves dp and this object unchanged.
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    End Sub

    ''' <summary>
    ''' ns = True gives the bare name Meyerhof; False gives the sentence Metodo "Meyerhof". with its
    ''' full stop.
    ''' </summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String

        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If

    End Function

    ''' <summary>
    ''' With ino, the description is prefixed by "Metodo Meyerhof. "; otherwise the shared
    ''' description is returned alone.
    ''' </summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String

        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If

    End Function

    ''' <summary>
    ''' Returns zero in every case; the class holds no data of its own to check.
    ''' </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Goes through the copy constructor so that the copy keeps the concrete type.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetQs
        Return New GeoPaloMetQsMeyerhof(Me)
    End Function

    ''' <summary>
    ''' Equal only when the base comparison succeeds and obj is this same class; with no fields of
    ''' its own, nothing else is compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) IsNot GeoPaloMetQsMeyerhof Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Two Nothing operands are equal, and a Nothing left operand against an instance is not.
    ''' Otherwise the result comes from Equals, which returns False for a Nothing right operand. Is
    ''' compares references, so the overloaded operator is not re-entered.
    ''' </summary>
    Public Shared Operator =(ByVal a As GeoPaloMetQsMeyerhof, ByVal b As GeoPaloMetQsMeyerhof) As Boolean

        If (CObj(a) Is Nothing) Then Return (CObj(b) Is Nothing)
        Return a.Equals(b)

    End Operator

    ''' <summary>
    ''' Visual Basic requires = and &lt;&gt; to be declared as a pair; this one is the negation of
    ''' =.
    ''' </summary>
    Public Shared Operator <>(ByVal a As GeoPaloMetQsMeyerhof, ByVal b As GeoPaloMetQsMeyerhof) As Boolean

        Return Not (a = b)

    End Operator

#Region "XML Conversion"

    ''' <summary>
    ''' Writes a wrapper element named after the class, with versione = "1.0" in namespace ns_uri,
    ''' and nests the base-class content inside it. ConvertiDaXml expects exactly this layout.
    ''' </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("GeoPaloMetQsMeyerhof", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()

    End Sub

    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        Dim iniz As Integer

        ' The element name, the first attribute and the version are checked in that order, each
        ' with its own exception. A versione attribute that is not first is therefore reported as
        ' missing.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsMeyerhof" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsMeyerhof", rdr.LocalName)
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsMeyerhof", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsMeyerhof", rdr.Value)
        ' Goes back from the attribute to the element so that Depth is the element's own level,
        ' which is used as the exit boundary.
        rdr.MoveToElement()
        iniz = rdr.Depth
        rdr.Read()
        ' Skips non-element nodes up to the first child element, hands it to the base class, then
        ' XmlEsciDaElemento moves the reader out of the wrapper. A wrapper with no child element
        ' just ends the loop when the depth falls back to iniz.
        Do Until rdr.Depth <= iniz
            If rdr.NodeType = XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                Call XmlConv.XmlEsciDaElemento(rdr, iniz)
                Exit Sub
            End If
            rdr.Read()
        Loop

    End Sub

    ''' <summary>
    ''' An empty or Nothing prefix gives the bare element name; a prefix such as "g" gives
    ''' g:GeoPaloMetQsMeyerhof.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQsMeyerhof"
        Else
            Return ns_prefix & ":GeoPaloMetQsMeyerhof"
        End If

    End Function

#End Region

End Class


''' <summary>
''' Reese correlation, with the same structure and report flow as the Meyerhof class. A single
''' capped formula applies whatever the execution type, and only bored and continuous-flight-auger
''' piles are graded suitable.
''' </summary>
<Serializable()> Public NotInheritable Class GeoPaloMetQsReese
    Inherits GeoPaloMetQs

#Region "Shared"

    Public Overloads Shared Function Nome() As String
        Return "Reese"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "Correlazione empirica con i risultati di prova SPT suggerita da Reese (1976). Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati di grande diametro eseguiti in condizioni di controllo molto attento da un'impresa di riconosciuta perizia."
    End Function

    ''' <summary>
    ''' Adds an introductory paragraph bound to rl, followed by the formula paragraph from
    ''' RelFormula.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim par As New RelEParagrafo(rl)
        par.Inserisci("La capacità portante può essere valutata in base ai risultati di prove penetrometrice dinamiche. La correlazione proposta da Reese (1976), valida per pali trivellati di grosso diametro, realizzati in condizioni di controllo molto attento da un'impresa di riconosciuta perizia, e' espressa dalla seguente correlazione.")
        par.Inserisci(" Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati di grande diametro.")
        RelFormula(rl)

    End Sub

    ''' <summary>
    ''' Builds the formula as styled runs, with the subscripts marked Pedice, and attaches the
    ''' finished paragraph to rl.
    ''' </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)

        Dim par As New RelEParagrafo()
        Dim ts As RelTesto
        ts = New RelTesto : ts.Stringa = "f" : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "s,lim" : ts.StileCrea() : ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = " = " : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "0.0026 N" : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = "SPT" : ts.StileCrea() : ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice : par.Inserisci(ts)
        ts = New RelTesto : ts.Stringa = " [MPa], N<50" : par.Inserisci(ts)

        rl.Aggiungi(par)

    End Sub

    ''' <summary>
    ''' For coarse-grained soil, only bored and continuous-flight-auger piles are Indicato; driven
    ''' piles, screwed piles and micropiles are NonIndicato. Every other soil category is
    ''' NonIndicato as well.
    ''' </summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
            Select Case ms
                Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                    Indicato = Geo.MCalIndicazione.NonIndicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                    Indicato = Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo
                    Indicato = Geo.MCalIndicazione.NonIndicato
            End Select
        Else
            Indicato = Geo.MCalIndicazione.NonIndicato
        End If

    End Function

    ''' <summary>
    ''' Rock layers are never graded suitable.
    ''' </summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        Indicato = Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>
    ''' Returns 0.026·N below 50 blows and a cap of 1.3 from 50 on. The cap is continuous, since
    ''' 0.026 × 50 = 1.3. N = 30 gives 0.78, and N = 80 gives 1.3.
    ''' </summary>
    Public Shared Function CalcolaAttr(ByVal nspt As Double) As Double

        If nspt < 50.0 Then
            CalcolaAttr = 0.026 * nspt
        Else
            CalcolaAttr = 1.3
        End If

    End Function

#End Region

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal m As GeoPaloMetQsReese)

        MyBase.New(m)

    End Sub

    ''' <summary>
    ''' Follows the same order as the Meyerhof version (reset, validation, liquefaction check,
    ''' correlation, report), except that the correlation ignores the pile execution type.
    ''' </summary>
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim i As Integer
        Dim rl As RelEParagrafo
        Dim cfc, cft As Double
        Dim nspti As Double

        ' Inizializzazione dei risultati
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Zeroing comes before validation so that a rejected or liquefied point never keeps
            ' old values. A negative layer index skips the reset.
            For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0.0
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0.0
            Next i
        End If
        ' Returns False with the values already zeroed when the data are rejected.
        If Not Me.ControllaDatiPerQs(dp, ida, iqc, 3, rel, eer) Then Return False

        ' Verifica presenza liquefazione
        If dp.QcLiqOk(iqc) = False Then
            ' Liquefiable soil keeps the zeros and reports success without applying the
            ' correlation.
            If IsNothing(rel) = False Then
                rl = New RelEParagrafo(rel.Relazione)
                rl.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        ' Calcolo Qs
        For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            nspti = dp.QcNSpt(i, iqc)
            cfc = CalcolaAttr(nspti)
            ' Tension is the compression value times QsCoeffTraz; N = 30 gives 0.78, and a
            ' coefficient of 0.5 turns that into 0.39.
            cft = cfc * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = cfc
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = cft
        Next i

        ' Preparazione della relazione
        If IsNothing(rel) = False Then
            Dim oum As UMis.OpzTesto
            oum = UMis.OpzTesto.Predefinito
            rl = New RelEParagrafo(rel.Relazione)
            ' One test is written inline; several are listed with their count and one decimal
            ' each.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rl.Inserisci(String.Format("Alla quota di interesse si ha un Nspt di {0:N1} [colpi/piede]. ", dp.QcNSpt(0, iqc)))
            Else
                rl.Inserisci("Alla quota di interesse si riscontrano i seguenti valori di Nspt")
                rl.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then rl.Inserisci(", ")
                    rl.Inserisci(String.Format("{0:N1}", dp.QcNSpt(i, iqc)))
                Next i
                rl.Inserisci(" [colpi/piede]. ")
            End If
            ' The upper limit mentioned here is the cap applied in CalcolaAttr.
            rl.Inserisci("L'attrito palo-terreno è valutato moltiplicando questo valore per un opportuno coefficiente, a cui viene applicato un limite superiore. ")
            ' One value is written with its unit; a list is written as bare numbers followed by a
            ' single unit symbol.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rl.Inserisci("L'attrito laterale calcolato è ")
                rl.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum)
            Else
                rl.Inserisci("I valori di attrito laterale calcolati sono: ")
                For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then rl.Inserisci(", ")
                    rl.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniNumero)
                Next i
                rl.Inserisci(" ")
                rl.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oum.OpzioniSimbolo)
            End If
            rl.Inserisci(".")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same three-step chain as Meyerhof, with Reese as the identifier; a negative iqc or a failed
    ''' step returns False.
    ''' </summary>
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim iqc As Integer

        iqc = MyBase.CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Reese, 3, fsic, orel, eer)
        If iqc < 0 Then Return False
        If Not MyBase.CalcolaQsConSommaFs2(dp, ist, iqc, fsic, orel, eer) Then Return False
        Return MyBase.CalcolaQsConSommaFs3(dp, ist, iqc, fsic, orel, eer)

    End Function

    ''' <summary>
    ''' Same checks as the Meyerhof version, with the grade taken from the Reese shared overload.
    ''' </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        Dim idn As Geo.MCalIndicazione
        Dim tr As GeoTerreno

        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        ' Determina indicazione
        tr = dp.StTerreno(ist)
        If IsNothing(tr) Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        If tr.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        idn = Me.Indicato(dp.Palo.Tipo, tr.ClasseTerreno)

        ' Restituisce indicazione
        GeoPalo.AggiungiTestoRelIdoneita(idn, rl)
        ' When cdd is True, having no SPT tests overrides the grade already written to the report.
        If cdd AndAlso dp.ProvaSPTNumero <= 0 Then
            GeoPalo.AggiungiTestoRelErrore("Non sono definite prove SPT.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        Return idn

    End Function

    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    End Sub

    ''' <summary>
    ''' ns = True gives Reese; False gives Metodo "Reese". with its full stop.
    ''' </summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String

        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If

    End Function

    ''' <summary>
    ''' With ino, the description is prefixed by "Metodo Reese. ".
    ''' </summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String

        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If

    End Function

    ''' <summary>
    ''' Returns zero in every case; there is no own data to check.
    ''' </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' The copy constructor keeps the concrete type.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetQs
        Return New GeoPaloMetQsReese(Me)
    End Function

    ''' <summary>
    ''' Only the base comparison and the exact class decide equality.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf (obj) IsNot GeoPaloMetQsReese Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Nothing equals only Nothing; otherwise the result comes from Equals.
    ''' </summary>
    Public Shared Operator =(ByVal a As GeoPaloMetQsReese, ByVal b As GeoPaloMetQsReese) As Boolean

        If (CObj(a) Is Nothing) Then Return (CObj(b) Is Nothing)
        Return a.Equals(b)

    End Operator

    Public Shared Operator <>(ByVal a As GeoPaloMetQsReese, ByVal b As GeoPaloMetQsReese) As Boolean

        Return Not (a = b)

    End Operator

#Region "XML Conversion"

    ''' <summary>
    ''' The wrapper element carries versione = "1.0" and nests the base-class content; ConvertiDaXml
    ''' reads exactly this layout.
    ''' </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("GeoPaloMetQsReese", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()

    End Sub

    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        Dim iniz As Integer

        ' Checks the name, then the first attribute, then the version, throwing a distinct
        ' exception for each.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsReese" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsReese", rdr.LocalName)
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsReese", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsReese", rdr.Value)
        rdr.MoveToElement()
        ' The element's depth marks where reading must stop.
        iniz = rdr.Depth
        rdr.Read()
        ' The first child element is handed to the base class, then the reader leaves the wrapper;
        ' with no child element, the loop ends when the depth falls back to iniz.
        Do Until rdr.Depth <= iniz
            If rdr.NodeType = XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                Call XmlConv.XmlEsciDaElemento(rdr, iniz)
                Exit Sub
            End If
            rdr.Read()
        Loop

    End Sub

    ''' <summary>
    ''' With a prefix such as "g", the result is g:GeoPaloMetQsReese.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQsReese"
        Else
            Return ns_prefix & ":GeoPaloMetQsReese"
        End If

    End Function

#End Region

End Class
