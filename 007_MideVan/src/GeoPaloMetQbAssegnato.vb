' Supplies a pile base-resistance method whose limit capacity is a value the user enters, not one
' derived from soil data. CalcolaQb and CalcolaQaac run the three shared base-class steps with
' Geo.MCalPaloQb.Assegnato and stop at the first failure. The protected overrides do two things:
' they write m_pll into the capacity data for the base or for the enlargement indexed by iaac, and
' they fill each SDc entry with the ratio chosen by the pile's execution type. Controlla checks
' the six stored values for sign, and Clone, Equals and the XML pair copy or compare all six.
Imports MideVan.Util

<Serializable()>
Public NotInheritable Class GeoPaloMetQbAssegnato
  Inherits GeoPaloMetQb

  ''' <summary>
  ''' Written to entry 0 of QbDati or QaacDati when the soil passes the checks; Controlla rejects
  ''' negative values but accepts zero.
  ''' </summary>
  Private m_pll As Double      ' Portata limite
  ''' <summary>
  ''' Copied to each SDc entry when the pile type is Infisso.
  ''' </summary>
  Private m_sdi As Double      ' Rapp. portata limite/cedimento
  ''' <summary>
  ''' Copied to each SDc entry when the pile type is Trivellato.
  ''' </summary>
  Private m_sdt As Double      ' Rapp. portata limite/cedimento
  ''' <summary>
  ''' Copied to each SDc entry when the pile type is ElicaContinua.
  ''' </summary>
  Private m_sde As Double      ' Rapp. portata limite/cedimento
  ''' <summary>
  ''' Copied to each SDc entry when the pile type is Micropalo.
  ''' </summary>
  Private m_sdm As Double      ' Rapp. portata limite/cedimento
  ''' <summary>
  ''' Copied to each SDc entry when the pile type is Avvitato; it is also the only field
  ''' ConvertiDaXml presets, to 0.1, before reading attributes.
  ''' </summary>
  Private m_sdv As Double      ' Rapp. portata limite/cedimento

  Public Overloads Shared Function Nome() As String
    Return "Assegnato"
  End Function

  Public Overloads Shared Function Descrizione() As String
    Return "Il valore della portata di base è assegnato a priori."
  End Function

  Public Overloads Shared Sub Descrizione(rl As IRelInsElementi)
    Dim re As New RelEParagrafo(rl)
    re.Inserisci("Il valore della capacità portante è assegnato a priori.")
  End Sub

  Public Overloads Shared Function Indicato(ms As Geo.ModEsecPalo, ct As GeoClasseTerreno) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.Indicato
  End Function

  Public Overloads Shared Function Indicato(ms As Geo.ModEsecPalo, ct As GeoClasseRoccia) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.Indicato
  End Function

  Public Sub New()
    ' Defaults are capacity 1 and ratios 0.1, 0.3, 0.3, 0.1, 0.1 for Infisso, Trivellato,
    ' ElicaContinua, Micropalo and Avvitato, in that order.
    Me.New(1, _
           0.1, 0.3, 0.3, 0.1, 0.1)
  End Sub

  Public Sub New(pll As Double, _
                 sdi As Double, sdt As Double, sde As Double, sdm As Double, sdv As Double)
    ' There is no explicit MyBase.New, so the base part starts from its parameterless constructor;
    ' values are stored unchecked until Controlla runs.
    m_pll = pll
    m_sdi = sdi : m_sdt = sdt : m_sde = sde : m_sdm = sdm : m_sdv = sdv
  End Sub

  Public Sub New(m As GeoPaloMetQbAssegnato)
    ' Copy constructor used by Clone: the base state comes from the base copy constructor, then
    ' the six Doubles are copied.
    MyBase.New(m)

    m_pll = m.m_pll
    m_sdi = m.m_sdi : m_sdt = m.m_sdt : m_sde = m.m_sde : m_sdm = m.m_sdm : m_sdv = m.m_sdv
  End Sub

  Public Property CapPortanteLim As Double
    Get
      Return m_pll
    End Get
    Set(value As Double)
      m_pll = value
    End Set
  End Property

  Public Property RapportoSDLimInf As Double
    Get
      Return m_sdi
    End Get
    Set(value As Double)
      m_sdi = value
    End Set
  End Property

  Public Property RapportoSDLimTri As Double
    Get
      Return m_sdt
    End Get
    Set(value As Double)
      m_sdt = value
    End Set
  End Property

  Public Property RapportoSDLimEli As Double
    Get
      Return m_sde
    End Get
    Set(value As Double)
      m_sde = value
    End Set
  End Property

  Public Property RapportoSDLimMic As Double
    Get
      Return m_sdm
    End Get
    Set(value As Double)
      m_sdm = value
    End Set
  End Property

  Public Property RapportoSDLimAvv As Double
    Get
      Return m_sdv
    End Get
    Set(value As Double)
      m_sdv = value
    End Set
  End Property

  Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, _
                                         ByVal rel As GeoPalo.OpzRelazione, _
                                         ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Zero is written first so that each early return leaves a defined capacity of zero.
    dp.Portate.QbDati(ida)(0) = 0

    ' Liquefaction is judged over the depth range PaQcZInfQb0 to PaQcZInfQb1; a liquefiable soil
    ' is not an error, so the method still returns True with zero resistance.
    If dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) = False Then
      'Terreno soggetto a liquefazione
      If rel IsNot Nothing Then
        Dim re As New RelEParagrafo(rel.Relazione)
        re.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto " & _
                     "resistenza nulla.")
      End If

      Return True
    End If

    ' The assigned value is used as it stands, whatever the pile geometry or soil layers.
    dp.Portate.QbDati(ida)(0) = m_pll

    If rel IsNot Nothing Then
      Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim re As New RelEParagrafo(rel.Relazione)
      re.Inserisci("Il valore della capacità portante assegnato è pari a ")
      ' Formatted as CarichiLineari with the report's unit conventions, so the printed figure
      ' follows the units chosen for the report.
      re.Inserisci(m_pll, UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, ot)
      re.Inserisci(".")
    End If

    Return True
  End Function

  Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, _
                                      ByVal fsic As GeoPalo.OpzCalcolo, _
                                      ByVal orel As GeoPalo.OpzRelazione, _
                                      ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer

    ' Base1 returns the index of the data slot used by the later steps; a negative value ends the
    ' calculation with False.
    ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Assegnato, 0, fsic, orel, eer)

    If ida < 0 Then Return False

    If CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) = False Then Return False

    ' Each step runs only if the one before succeeded, and the third step's result is the method's
    ' result.
    Return CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer)
  End Function

  Protected Overrides Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, _
                                              ByVal ida As Integer, _
                                              ByVal fsic As GeoPalo.OpzCalcolo, _
                                              ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Each branch fills entries 0 to CuNumero - 1, so nothing is written when CuNumero is zero; a
    ' pile type outside the five listed gets a fixed 0.3 that no property changes.
    Select Case dp.Palo.Tipo
      Case Geo.ModEsecPalo.Infisso
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          dp.Portate.QbDati(ida).SDc(i) = m_sdi
        Next
      Case Geo.ModEsecPalo.Trivellato
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          dp.Portate.QbDati(ida).SDc(i) = m_sdt
        Next
      Case Geo.ModEsecPalo.ElicaContinua
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          dp.Portate.QbDati(ida).SDc(i) = m_sde
        Next
      Case Geo.ModEsecPalo.Micropalo
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          dp.Portate.QbDati(ida).SDc(i) = m_sdm
        Next
      Case Geo.ModEsecPalo.Avvitato
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          dp.Portate.QbDati(ida).SDc(i) = m_sdv
        Next
      Case Else
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          dp.Portate.QbDati(ida).SDc(i) = 0.3
        Next
    End Select

    Return True
  End Function

  Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, _
                                            ByVal ida As Integer, ByVal iaac As Integer, _
                                            ByVal fsic As GeoPalo.OpzCalcolo, _
                                            ByVal rel As GeoPalo.OpzRelazione, _
                                            ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Reset so that an interfering bulb or a liquefiable soil leaves zero for enlargement iaac.
    dp.Portate.QaacDati(iaac, ida)(0) = 0

    ' Interference is tested before liquefaction, so at most one explanatory sentence is written
    ' and an interfering bulb skips the liquefaction test.
    If dp.QaacEf(iaac) = False Then
      'Bulbo interferente
      If rel IsNot Nothing Then
        Dim re As New RelEParagrafo(rel.Relazione)
        re.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto " & _
                     "resistenza nulla.")
      End If

      Return True
    End If

    ' The same liquefaction test as for the base, run over the depth range stored for this
    ' enlargement.
    If dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) = False Then
      'Terreno soggetto a liquefazione
      If rel IsNot Nothing Then
        Dim re As New RelEParagrafo(rel.Relazione)
        re.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto " & _
                     "resistenza nulla.")
      End If

      Return True
    End If

    dp.Portate.QaacDati(iaac, ida)(0) = m_pll

    If rel IsNot Nothing Then
      Dim ot As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim re As New RelEParagrafo(rel.Relazione)
      re.Inserisci("Il valore della capacità portante assegnato è pari a ")
      re.Inserisci(m_pll, UMisConvenzioni.Tipologia.CarichiLineari, rel.UMConvenzioni, ot)
      re.Inserisci(".")
    End If

    Return True
  End Function

  Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer

    ' The same three-step sequence as CalcolaQb, with iaac forwarded so that each step works on
    ' the enlargement's data.
    ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Assegnato, 0, fsic, orel, eer)

    If ida < 0 Then Return False

    If CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) = False Then Return False

    Return CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer)
  End Function

  Protected Overrides Function CalcolaSDaacMobil(ByVal dp As GeoDatiPalo, _
                                                 ByVal ida As Integer, ByVal iaac As Integer, _
                                                 ByVal fsic As GeoPalo.OpzCalcolo, _
                                                 ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Mirrors CalcolaSDMobil but writes into QaacDati(iaac, ida), with the same ratios per type
    ' and the same 0.3 fallback.
    Select Case dp.Palo.Tipo
      Case Geo.ModEsecPalo.Infisso
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          dp.Portate.QaacDati(iaac, ida).SDc(i) = m_sdi
        Next
      Case Geo.ModEsecPalo.Trivellato
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          dp.Portate.QaacDati(iaac, ida).SDc(i) = m_sdt
        Next
      Case Geo.ModEsecPalo.ElicaContinua
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          dp.Portate.QaacDati(iaac, ida).SDc(i) = m_sde
        Next
      Case Geo.ModEsecPalo.Micropalo
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          dp.Portate.QaacDati(iaac, ida).SDc(i) = m_sdm
        Next
      Case Geo.ModEsecPalo.Avvitato
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          dp.Portate.QaacDati(iaac, ida).SDc(i) = m_sdv
        Next
      Case Else
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          dp.Portate.QaacDati(iaac, ida).SDc(i) = 0.3
        Next
    End Select

    Return True
  End Function

  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, _
                                     ByVal ist As Integer, _
                                     ByVal cdd As Boolean, _
                                     ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    Dim t As GeoTerreno
    Dim ig As Geo.MCalIndicazione

    ' The method name goes into the report before any check, so it appears even when the layer has
    ' no soil.
    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

    t = dp.StTerreno(ist)
    If t Is Nothing Then
      ' The layer number is printed 1-based, so ist = 0 prints "strato 1".
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' The shared overload returns Indicato for every pile type and soil class, so NonIndicato
    ' arises only from a missing soil.
    ig = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ig, rl)

    Return ig
  End Function

  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, _
                               ByVal ist As Integer, _
                               ByVal liv As Util.Scala5Valori)
    ' Capacity returns to 0, unlike the 1 set by the parameterless constructor; the ratios return
    ' to the constructor defaults, whatever dp, ist and liv hold.
    m_pll = 0
    m_sdi = 0.1 : m_sdt = 0.3 : m_sde = 0.3 : m_sdm = 0.1 : m_sdv = 0.1
  End Sub

  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' With ns True the result is the bare name; with False it is the sentence form, e.g. Metodo
    ' "Assegnato".
    If ns = True Then Return Nome()

    Return String.Format("Metodo ""{0}"".", Nome())
  End Function

  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    ' With ino True the result is the name, a period, then the description; otherwise only the
    ' description.
    If ino = True Then Return Nome() & ". " & Descrizione()
    Return Descrizione()
  End Function

  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    ' Counting before and after makes the result the number of errors this call added, not the
    ' listener's total; for example, m_pll = -1 with m_sdt = -0.2 produces two reports.
    Dim nerr As Integer = aee.NumeroErrori

    If m_pll < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Capacità portante limite negativa", Nothing, aee)

    If m_sdi < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Cedimento negativo per pali infissi", Nothing, aee)
    If m_sdt < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Cedimento negativo per pali trivellati", Nothing, aee)
    If m_sde < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Cedimento negativo per pali a elica continua", Nothing, aee)
    If m_sdm < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Cedimento negativo per micropali", Nothing, aee)
    If m_sdv < 0 Then GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Cedimento negativo per pali avvitati", Nothing, aee)

    Return aee.NumeroErrori - nerr
  End Function

  Public Overrides Function Clone() As GeoPaloMetQb
    Return New GeoPaloMetQbAssegnato(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Base equality is checked first; the six Doubles are then compared exactly, so values that
    ' differ only by rounding count as unequal.
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If (TypeOf obj Is GeoPaloMetQbAssegnato) = False Then Return False

    Dim mm As GeoPaloMetQbAssegnato = DirectCast(obj, GeoPaloMetQbAssegnato)

    If m_pll <> mm.m_pll Then Return False

    If m_sdi <> mm.m_sdi Then Return False
    If m_sdt <> mm.m_sdt Then Return False
    If m_sde <> mm.m_sde Then Return False
    If m_sdm <> mm.m_sdm Then Return False
    If m_sdv <> mm.m_sdv Then Return False

    Return True
  End Function

  Public Overloads Shared Operator =(a As GeoPaloMetQbAssegnato, b As GeoPaloMetQbAssegnato) As Boolean
    ' Two Nothing operands are equal, a Nothing left operand matches only Nothing, and otherwise
    ' Equals decides.
    If a Is Nothing Then Return b Is Nothing

    Return a.Equals(b)
  End Operator

  Public Overloads Shared Operator <>(a As GeoPaloMetQbAssegnato, b As GeoPaloMetQbAssegnato) As Boolean
    Return Not a = b
  End Operator

  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("GeoPaloMetQbAssegnato", ns_uri)

    ' The class's own attributes come before the base call, because XmlWriter accepts attributes
    ' only before any child content the base part may write.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteAttributeString("pll", ns_uri, Xml.XmlConvert.ToString(m_pll))

    wrt.WriteAttributeString("sdi", ns_uri, Xml.XmlConvert.ToString(m_sdi))
    wrt.WriteAttributeString("sdt", ns_uri, Xml.XmlConvert.ToString(m_sdt))
    wrt.WriteAttributeString("sde", ns_uri, Xml.XmlConvert.ToString(m_sde))
    wrt.WriteAttributeString("sdm", ns_uri, Xml.XmlConvert.ToString(m_sdm))
    wrt.WriteAttributeString("sdv", ns_uri, Xml.XmlConvert.ToString(m_sdv))

    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    Dim d As Integer

    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
       rdr.LocalName <> "GeoPaloMetQbAssegnato" Then _
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbAssegnato", rdr.LocalName)

    ' The version must be the first attribute and must equal "1.0"; otherwise an exception is
    ' thrown before any field changes.
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then _
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbAssegnato", "versione")
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("GeoPaloMetQbAssegnato", rdr.Value)

    ' A document without sdv gets 0.1; the other fields keep their current values when their
    ' attribute is absent.
    m_sdv = 0.1

    Do While rdr.MoveToNextAttribute
      Select Case rdr.LocalName
        Case "pll"
          m_pll = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "sdi"
          m_sdi = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "sdt"
          m_sdt = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "sde"
          m_sde = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "sdm"
          m_sdm = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "sdv"
          m_sdv = Xml.XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop

    ' Moving back to the element makes Depth refer to the element itself.
    rdr.MoveToElement()

    d = rdr.Depth

    rdr.Read()

    ' If the next node is not deeper, the element has no children and the base part is not read.
    If rdr.Depth <= d Then Return

    Do
      ' Whitespace, comments and other non-element nodes before the first child are skipped.
      If rdr.NodeType <> Xml.XmlNodeType.Element Then
        rdr.Read()
        Continue Do
      End If

      ' Only the first child element goes to the base reader; XmlEsciDaElemento then gets the
      ' recorded depth and the method returns.
      MyBase.ConvertiDaXml(rdr, ns_uri)

      XmlConv.XmlEsciDaElemento(rdr, d)
      Return
    Loop While rdr.Depth > d
  End Sub

  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Prefix "g" gives "g:GeoPaloMetQbAssegnato"; Nothing or "" gives the bare name.
    If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetQbAssegnato"
    Return ns_prefix & ":GeoPaloMetQbAssegnato"
  End Function

End Class
