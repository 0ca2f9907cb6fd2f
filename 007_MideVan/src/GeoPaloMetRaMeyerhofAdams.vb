' Computes the pull-out resistance of a pile's annular enlargement in fine-grained soils as su ×
' Nu × Ab, one value for each undrained shear strength su, and explains each result in a report.
' Shared members supply the method name, its description, the formula text and whether a soil
' class suits the method. Each instance holds only the coefficient m_nu0, which is set by the
' constructors, the property, Imposta or XML. Controlla validates it, and the copy constructor,
' Clone, Equals and the XML routines carry it along. The public CalcolaRaat chains three
' base-class steps, while the protected CalcolaRaat fills the resistances of one slot (iaat, ida).
Imports System.Xml

<Serializable()> _
  Public NotInheritable Class GeoPaloMetRaMeyerhofAdams
  Inherits GeoPaloMetRa


#Region " Costanti e variabili di classe "

  ''' <summary>
  ''' Bare method name used in report titles, and returned unchanged by Nome(True).
  ''' </summary>
  Public Overloads Shared Function Nome() As String
    Return "Meyerhof e Adams"
  End Function

  Public Overloads Shared Function Descrizione() As String
    Return "Questo metodo e' applicabile a terreni coesivi, la resistenza dell'ancoraggio è valutata in funzione di un coefficiente di sfilamento e della resistenza al taglio non drenata su."
  End Function

  ''' <summary>
  ''' Writes the method's description into rl, with the su, Nu and Nc indices as superscript pieces,
  ''' then appends the formula paragraph through RelFormula.
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    Dim p As RelEParagrafo

    p = New RelEParagrafo(rl)
    p.Inserisci("La resistenza dell'ancoraggio è valutata in termini di tensioni totali, con riferimento alle condizioni non drenate. " & _
  "Il suo valore dipende dalla resistenza al taglio non drenata s")
    p.Inserisci("u", RelStileTes.RelPosTesto.Apice)
    p.Inserisci(", da un coefficiente di sfilamento N")
    p.Inserisci("u", RelStileTes.RelPosTesto.Apice)
    p.Inserisci(" (usualmente posto pari al coefficiente di capacità portante N")
    p.Inserisci("c", RelStileTes.RelPosTesto.Apice)
    p.Inserisci("e dall'area netta della piastra di ancoraggio. ")
    p.Inserisci("Questo metodo e' applicabile a terreni coesivi.")

    RelFormula(rl)
  End Sub

  ''' <summary>
  ''' Builds Ra = su Nu At one RelTesto piece at a time, so the order of the Inserisci calls is the
  ''' order of the printed formula. Each index letter needs its own piece, whose style is created
  ''' and then set to Apice. The paragraph is built without rl and is attached only at the end with
  ''' rl.Aggiungi.
  ''' </summary>
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim pt As RelEParagrafo
    Dim rt As RelTesto

    pt = New RelEParagrafo

    rt = New RelTesto
    rt.Stringa = "R"
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "a"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " = s"
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "u"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " N"
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "u"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " A"
    rt.StileCrea()
    pt.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "t"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    pt.Inserisci(rt)

    rl.Aggiungi(pt)
  End Sub

  ''' <summary>
  ''' Only soils whose category is TerraAGranaFine are Indicato; the execution mode ms plays no part
  ''' in the choice.
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then Return Geo.MCalIndicazione.Indicato
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Rock classes always give NonIndicato.
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.NonIndicato
  End Function

#End Region

#Region " Costruttori "

  ''' <summary>
  ''' Default Nu of 9, the same value that Imposta restores.
  ''' </summary>
  Public Sub New()
    MyClass.New(9)
  End Sub

  ''' <summary>
  ''' No base constructor is called explicitly here, so the base part is built by its implicit
  ''' parameterless constructor.
  ''' </summary>
  Public Sub New(ByVal nu0 As Double)

    m_nu0 = nu0

  End Sub

  ''' <summary>
  ''' Copy constructor used by Clone: base state is copied by MyBase.New(m), then the coefficient.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloMetRaMeyerhofAdams)
    MyBase.New(m)

    m_nu0 = m.m_nu0

  End Sub

#End Region

#Region " Interfaccia pubblica "

  ''' <summary>
  ''' No validation happens here; values &lt;= 0 are only reported later by Controlla.
  ''' </summary>
  Public Property MetNu0Coeff() As Double
    Get
      Return m_nu0
    End Get
    Set(ByVal value As Double)
      m_nu0 = value
    End Set
  End Property


#End Region

#Region " Interfaccia con i tipi derivati "

  ''' <summary>
  ''' Fills the CuNumero entries of slot (iaat, ida), one per su value. Every entry is zeroed first,
  ''' so the early exits that return True (interfering bulb, liquefiable soil) leave zero
  ''' resistances. False is returned only when ControllaDatiPerRaat fails.
  ''' </summary>
  Protected Overrides Function CalcolaRaat(ByVal dp As GeoDatiPalo, _
                                           ByVal ida As Integer, ByVal iaat As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal orel As GeoPalo.OpzRelazione, _
                                           ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim nu0 As Double, su() As Double, z As Double
    Dim j As Integer, sun As Integer

    ' sun is the last index; when CuNumero is 0 the zeroing loop does not run.
    sun = dp.Portate.RaatDati(iaat, ida).CuNumero - 1

    '------------------------------
    '--- Valori di default
    '------------------------------
    For j = 0 To sun
      dp.Portate.RaatDati(iaat, ida)(j) = 0
    Next j

    '------------------------------
    '--- Dati per il calcolo
    '------------------------------
    '--- Controlla
    If Not ControllaDatiPerRaat(dp, ida, iaat, 2, orel, eer) Then Return False
    '--- Interferenza con bulbi a quota inferiore > non calcola
    If Not dp.RaatIs(iaat) Then
      ' A note is written only when a report is requested; the zeroed results stand either way.
      If Not orel Is Nothing Then
        Dim pc As RelEParagrafo
        pc = New RelEParagrafo(orel.Relazione)
        pc.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
      End If
      '--- esce dando risultati nulli
      Return True
    End If
    '--- Terreni soggetti a liquefazione > non calcola
    If Not dp.QcMedLiqOk(dp.RaatQcDistQt(iaat), dp.RaatQc(iaat)) Then
      If Not orel Is Nothing Then
        Dim pc As RelEParagrafo
        pc = New RelEParagrafo(orel.Relazione)
        pc.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      '--- esce dando risultati nulli
      Return True
    End If

    '------------------------------
    '--- Calcolo
    '------------------------------
    'Quota media
    z = dp.RaatZ(iaat)

    'Coefficiente NU
    nu0 = m_nu0

    '--- Caratteristiche del terreno
    '--- Valori di coesione in x
    ReDim su(0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1)
    Dim i As Integer
    Dim r As Double
    ' Each su comes from QcMedTerSu for index i. When UsaFsTerreno is set it is replaced by
    ' SuCorretto before use, and the report then tags it ",d" instead of ",k". Example: su 50, Nu
    ' 9, Ab 0.2 gives r = 90.
    For i = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
      'estraggo i valori...
      su(i) = dp.QcMedTerSu(dp.RaatQcDistQt(iaat), dp.RaatQc(iaat), i)
      'considero le resistenze
      If fsic.UsaFsTerreno Then
        su(i) = fsic.FsTerreno.SuCorretto(su(i))
      End If
      'calcolo le portate
      r = su(i) * nu0 * dp.RaatAb(iaat)
      ' The stored value is what the second report paragraph lists, so the report reflects the
      ' same corrected su.
      dp.Portate.RaatDati(iaat, ida)(i) = r
    Next i

    '------------------------------
    '--- Relazione di calcolo
    '------------------------------
    If Not orel Is Nothing Then
      ' The report has two paragraphs: first the inputs (zb, D, Nu and the su values), then the
      ' computed resistances. Wording switches between singular and plural on CuNumero.
      Dim opzt As UMis.OpzTesto, pc As RelEParagrafo

      opzt = UMis.OpzTesto.Predefinito

      pc = New RelEParagrafo(orel.Relazione)
      '--- quota
      pc.Inserisci("L'allargamento anulare si trova alla quota z")
      pc.Inserisci("b", RelStileTes.RelPosTesto.Apice)
      pc.Inserisci(" = ")
      pc.Inserisci(z, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opzt)
      pc.Inserisci(", ed ha un diametro D = ")
      pc.Inserisci(dp.RaatDe(iaat), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opzt)
      pc.Inserisci(". ")
      pc.Inserisci("Il coefficiente di sfilamento N")
      pc.Inserisci("u", RelStileTes.RelPosTesto.Apice)
      ' Nu is printed with three decimals, so 9 appears with three zero decimals.
      pc.Inserisci(String.Format(" è {0:N3}. ", nu0))
      If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then pc.Inserisci("Il valore di s")
      If dp.Portate.RaatDati(iaat, ida).CuNumero > 1 Then pc.Inserisci(String.Format("I {0} valori di s", dp.Portate.RaatDati(iaat, ida).CuNumero))
      pc.Inserisci("u", RelStileTes.RelPosTesto.Apice)
      If fsic.UsaFsTerreno Then
        pc.Inserisci(",d", RelStileTes.RelPosTesto.Apice)
      Else
        pc.Inserisci(",k", RelStileTes.RelPosTesto.Apice)
      End If
      If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then pc.Inserisci(" è ")
      If dp.Portate.RaatDati(iaat, ida).CuNumero > 1 Then pc.Inserisci(" sono ")
      For j = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
        If j > 0 Then pc.Inserisci(", ")
        ' Each number is written with OpzioniNumero only, and the unit symbol is added once after
        ' the whole list through OpzioniSimbolo.
        pc.Inserisci(su(j), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opzt.OpzioniNumero)
      Next j
      pc.Inserisci(" ")
      pc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opzt.OpzioniSimbolo)
      pc.Inserisci(".")
      '--- relazione
      pc = New RelEParagrafo(orel.Relazione)
      If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then pc.Inserisci("Il valore della resistenza dell'ancoraggio calcolata è pari a ")
      If dp.Portate.RaatDati(iaat, ida).CuNumero > 1 Then pc.Inserisci("I valori di resistenza dell'ancoraggio calcolati sono: ")
      For j = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
        If j > 0 Then pc.Inserisci(", ")
        pc.Inserisci(dp.Portate.RaatDati(iaat, ida)(j), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opzt.OpzioniNumero)
      Next j
      pc.Inserisci(" ")
      pc.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opzt.OpzioniSimbolo)
      pc.Inserisci(".")
    End If

    Return True
  End Function

#End Region

#Region " Interfaccia con i tipi derivati (GeoPalo) "

  ''' <summary>
  ''' CalcolaRaatDiretto1 is run with Disattiva and 2 and yields the slot index ida, negative on
  ''' failure. Steps 2 and 3 then use that ida, and the first step that fails ends the call with
  ''' False.
  ''' </summary>
  Public Overrides Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer

    '--- calcola gli Ra per la curva di attività e prendo quelli del più piccolo
    ida = CalcolaRaatDiretto1(dp, iaat, Geo.MCalPaloRa.Disattiva, 2, fsic, orel, eer)
    If ida < 0 Then Return False
    If Not CalcolaRaatDiretto2(dp, iaat, ida, fsic, orel, eer) Then Return False
    If Not CalcolaRaatDiretto3(dp, iaat, ida, fsic, orel, eer) Then Return False

    Return True
  End Function

  ''' <summary>
  ''' Checks the method for layer ist, writing the title and each outcome to rl. A missing soil or a
  ''' non-Terreno type gives NonIndicato. Otherwise the class-based indication is used, and in
  ''' undrained conditions (cdd False) SuNumero must also be positive. Drained conditions add no
  ''' check.
  ''' </summary>
  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, _
                                     ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    Dim t As GeoTerreno
    Dim ci As Geo.MCalIndicazione

    '--- Aggiunge il titolo
    GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)
    '--- controlla tipo terreno
    t = dp.StTerreno(ist)
    If t Is Nothing Then
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    If t.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    '--- metodo specifico
    ci = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ci, rl)
    '--- controlla parametri necessari
    If cdd Then
      'condizioni drenate
    Else
      'condizioni non drenate
      If t.SuNumero <= 0 Then
        GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
        Return Geo.MCalIndicazione.NonIndicato
      End If
    End If
    Return ci
  End Function

  ''' <summary>
  ''' Always resets Nu to 9, whatever dp, ist and liv are.
  ''' </summary>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    m_nu0 = 9
  End Sub

#End Region

#Region " Interfaccia IEGeoPalo "

  ''' <summary>
  ''' ns True gives the bare name; otherwise the name is wrapped as Metodo "Meyerhof e Adams".
  ''' </summary>
  Public Overrides Function Nome(ByVal ns As Boolean) As String
    If ns Then Return MyClass.Nome()
    Return String.Format("Metodo ""{0}"".", MyClass.Nome())
  End Function

  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    If ino Then
      Return MyClass.Nome() & ". " & MyClass.Descrizione()
    Else
      Return MyClass.Descrizione()
    End If
  End Function

  ''' <summary>
  ''' Returns only the errors added during this call, as the difference between the listener's error
  ''' counts before and after.
  ''' </summary>
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    Dim n As Integer

    n = CType(aee, IErrAscoltatore).NumeroErrori()

    If m_nu0 <= 0 Then
      GeoPalo.SegnalaErroreRelMsg(MyClass.Nome(True), "Coefficiente di sfilamento non valido", Nothing, aee)
    End If

    Return CType(aee, IErrAscoltatore).NumeroErrori - n
  End Function

  Public Overrides Function Clone() As GeoPaloMetRa
    Return New GeoPaloMetRaMeyerhofAdams(Me)
  End Function

#End Region

#Region " Interfaccia ICloneable "

  ''' <summary>
  ''' Base equality is checked first, then the type, then an exact Double comparison of Nu, so
  ''' values that differ only by rounding are not equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim m As GeoPaloMetRaMeyerhofAdams

    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not (TypeOf obj Is GeoPaloMetRaMeyerhofAdams) Then Return False
    m = CType(obj, GeoPaloMetRaMeyerhofAdams)

    If m_nu0 <> m.m_nu0 Then Return False

    Return True
  End Function

  Public Overloads Shared Operator =(ByVal a As GeoPaloMetRaMeyerhofAdams, ByVal b As GeoPaloMetRaMeyerhofAdams) As Boolean
    ' A left operand of Nothing gives True only when b is also Nothing.
    If a Is Nothing Then
      Return b Is Nothing
    Else
      Return a.Equals(b)
    End If
  End Operator

  ''' <summary>
  ''' Defined as the negation of =, so Nothing &lt;&gt; Nothing is False.
  ''' </summary>
  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetRaMeyerhofAdams, ByVal b As GeoPaloMetRaMeyerhofAdams) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region " Interfaccia IConvertibileXML "

  ''' <summary>
  ''' Writes version "1.0" and nu0 as culture-invariant text, then nests the base content inside
  ''' this element. ConvertiDaXml therefore expects the base data as a child element.
  ''' </summary>
  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

    wrt.WriteStartElement("GeoPaloMetRaMeyerhofAdams", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("nu0", ns_uri, System.Xml.XmlConvert.ToString(m_nu0))

    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()

  End Sub

  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    Dim depth As Integer

    ' The reader must already be positioned on this element.
    If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetRaMeyerhofAdams" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetRaMeyerhofAdams", rdr.LocalName)

    '--- Proprietà
    If Not (rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetRaMeyerhofAdams", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetRaMeyerhofAdams", rdr.Value)
    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "nu0" : m_nu0 = System.Xml.XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop
    rdr.MoveToElement()

    '--- Leggo le proprietà ereditate
    depth = rdr.Depth
    rdr.Read()
    If rdr.Depth <= depth Then Exit Sub
    Do
      If rdr.NodeType = System.Xml.XmlNodeType.Element Then
        MyBase.ConvertiDaXml(rdr, ns_uri)
        XmlEsciDaElemento(rdr, depth)
        Exit Sub
      End If
      rdr.Read()
    Loop While rdr.Depth > depth
  End Sub

  ''' <summary>
  ''' A null or empty prefix gives the bare element name.
  ''' </summary>
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetRaMeyerhofAdams"
    Else
      Return ns_prefix & ":GeoPaloMetRaMeyerhofAdams"
    End If
  End Function

#End Region

#Region " Dati privati "

  ''' <summary>
  ''' Nu coefficient, read by the calculation, the report, the validation, equality and XML.
  ''' </summary>
  Private m_nu0 As Double

#End Region

End Class
