Imports System.Xml

<Serializable>
Public NotInheritable Class GeoPaloMetRaAssegnato
  Inherits GeoPaloMetRa

  Private m_rat As Double
  Private m_sdt As Double

  Public Overloads Shared Function Nome() As String
    Nome = "Assegnato"
  End Function

  Public Overloads Shared Function Descrizione() As String
    Descrizione = "Il valore della resistenza di ancoraggio è assegnato a priori."
  End Function

  Public Overloads Shared Sub Descrizione(rl As IRelInsElementi)
    Dim par As New RelEParagrafo(rl)
    par.Inserisci(Descrizione())
  End Sub

  Public Overloads Shared Function Indicato(ms As Geo.ModEsecPalo, ct As GeoClasseTerreno) As Geo.MCalIndicazione
    ' Any soil class is reported as suitable, because nothing is computed from soil properties.
    Return Geo.MCalIndicazione.Indicato
  End Function

  Public Overloads Shared Function Indicato(ms As Geo.ModEsecPalo, ct As GeoClasseRoccia) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.Indicato
  End Function

  Public Sub New()
    ' The defaults are 100.0 for resistance and 0.1 for the ratio. Imposta instead resets the
    ' resistance to 0.
    Me.New(100.0, 0.1)
  End Sub

  Public Sub New(rat As Double, sdt As Double)
    m_rat = rat
    m_sdt = sdt
  End Sub

  Public Sub New(m As GeoPaloMetRaAssegnato)
    MyBase.New(m)
    m_rat = m.m_rat
    m_sdt = m.m_sdt
  End Sub

  Public Property ResistenzaLim() As Double
    Get
      Return (m_rat)
    End Get
    Set(ByVal value As Double)
      m_rat = value
    End Set
  End Property

  Public Property RapportoSDLim() As Double
    Get
      Return (m_sdt)
    End Get
    Set(ByVal value As Double)
      m_sdt = value
    End Set
  End Property

  '''<summary>
  ''' Calcola la resistenza di ancoraggio di un palo in kN/m.
  '''</summary>
  '''<param name="dp">Dati palo.</param>
  '''<param name="ida">Indice della strategia di calcolo della resistenza alla punta.</param>
  '''<param name="iaat">Indice della strategia di calcolo della resistenza di aderenza laterale.</param>
  '''<param name="fsic">Opzioni sull'uso dei fattori di sicurezza.</param>
  '''<param name="orel">Eventuale oggetto di relazione.</param>
  '''<param name="eer">Errori di calcolo.</param>
  '''<returns>True se non ci sono errori di calcolo.</returns>
  Protected Overloads Overrides Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaat As Integer, fsic As GeoPalo.OpzCalcolo, orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean
    ' The resistance is zeroed before the liquefaction check, so the early return below leaves
    ' zero in the result rather than a value from an earlier run.
    dp.Portate.RaatDati(iaat, ida)(0) = 0.0R
    If Not dp.QcMedLiqOk(dp.RaatQcDistQt(iaat), dp.RaatQc(iaat)) Then
      If orel IsNot Nothing Then
        With New RelEParagrafo(orel.Relazione)
          .Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
        End With
      End If
      ' Liquefaction is not a calculation error, so True is returned with the zero resistance
      ' already stored.
      Return (True)
    End If

    ' The user-given value is stored unchanged in slot 0, with no dependence on soil data or
    ' safety factor options.
    dp.Portate.RaatDati(iaat, ida)(0) = m_rat

    If orel IsNot Nothing Then
      Dim opt As UMis.OpzTesto

      opt = UMis.OpzTesto.Predefinito
      With New RelEParagrafo(orel.Relazione)
        .Inserisci("Il valore della resistenza dell'ancoraggio assegnato è pari a ")
        .Inserisci(m_rat, UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt)
        .Inserisci(".")
      End With
    End If
    Return (True)
  End Function

  '''<summary>
  ''' Calcola e salva in metodo la resistenza all'ancoraggio di un palo, in kN/m.
  '''</summary>
  '''<param name="dp">Dati palo.</param>
  '''<param name="iaat">Indice della strategia</param>
  '''<param name="fsic">Opzioni sull'uso dei fattori di sicurezza.</param>
  '''<param name="orel">Eventuale oggetto di relazione.</param>
  '''<param name="eer">Errori di calcolo.</param>
  '''<returns>True se non ci sono errori di calcolo.</returns>
  Public Overrides Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, fsic As GeoPalo.OpzCalcolo, orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer

    ' A negative index means the first step failed. The three steps run in order, each using the
    ' index returned by the first.
    ida = CalcolaRaatDiretto1(dp, iaat, Geo.MCalPaloRa.Disattiva, 0, fsic, orel, eer)
    If ida < 0 Then
      Return (False)
    End If

    If Not CalcolaRaatDiretto2(dp, iaat, ida, fsic, orel, eer) Then
      Return (False)
    End If

    Return (CalcolaRaatDiretto3(dp, iaat, ida, fsic, orel, eer))
  End Function

  '''<summary>
  ''' Calcola il cedimento dell'ancoraggio di un palo al raggiungimento della resistenza di ancoraggio in m.
  '''</summary>
  '''<param name="dp">Dati palo.</param>
  '''<param name="ida">Indice della strategia di calcolo della resistenza alla punta.</param>
  '''<param name="iaat">Indice della strategia di calcolo della resistenza di aderenza laterale.</param>
  '''<param name="fsic">Opzioni sull'uso dei fattori di sicurezza.</param>
  '''<param name="eer">Errori di calcolo.</param>
  '''<returns>True se non ci sono errori di calcolo.</returns>
  Protected Overrides Function CalcolaSDaatMobil(dp As GeoDatiPalo, ida As Integer, iaat As Integer, fsic As GeoPalo.OpzCalcolo, eer As IErrAscoltatoreEsteso) As Boolean
    Dim ip As Integer

    ' Every entry receives the same assigned ratio. When CuNumero is zero, nothing is written and
    ' the call still returns True.
    For ip = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
      dp.Portate.RaatDati(iaat, ida).SDt(ip) = m_sdt
    Next

    Return (True)
  End Function

  Public Overrides Function Indicato(dp As GeoDatiPalo, ist As Integer, cdd As Boolean, rl As IRelInsElementi) As Geo.MCalIndicazione
    GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

    Dim ct As GeoTerreno = dp.StTerreno(ist)
    If ct Is Nothing Then
      ' The layer index is zero-based, so it is shown plus one in the message.
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    Dim ind As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, ct.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ind, rl)

    Return ind
  End Function

  Public Overrides Sub Imposta(dp As GeoDatiPalo, ist As Integer, liv As Util.Scala5Valori)
    ' The pile data, layer and level arguments are ignored, so the result is the same for every
    ' layer.
    m_rat = 0.0R
    m_sdt = 0.1
  End Sub

  Public Overrides Function Nome(ns As Boolean) As String
    If ns Then
      Return Nome()
    End If

    Return String.Format("Metodo ""{0}"".", Nome())
  End Function

  Public Overrides Function Descrizione(ino As Boolean) As String
    If ino Then
      Return Nome() & ". " & Descrizione()
    End If

    Return Descrizione()
  End Function

  Public Overrides Function Controlla(aee As IErrAscoltatoreEsteso) As Integer
    Dim ner As Integer = aee.NumeroErrori

    ' Zero is accepted for both values. Only negatives are reported.
    If m_rat < 0.0R Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Resistenza dell'ancoraggio limite negativa", Nothing, aee)
    End If

    If m_sdt < 0.0R Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Cedimento negativo", Nothing, aee)
    End If

    ' Only the errors added by this call are counted, not those already in the listener.
    Return (aee.NumeroErrori - ner)
  End Function

  Public Overrides Function Clone() As GeoPaloMetRa
    Return (New GeoPaloMetRaAssegnato(Me))
  End Function

  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then
      Return (False)
    End If

    If obj Is Nothing Then
      Return (False)
    End If

    If Not TypeOf obj Is GeoPaloMetRaAssegnato Then
      Return (False)
    End If

    Dim cmp As GeoPaloMetRaAssegnato = CType(obj, GeoPaloMetRaAssegnato)

    If m_rat <> cmp.m_rat Then
      Return False
    End If

    If m_sdt <> cmp.m_sdt Then
      Return False
    End If

    Return (True)
  End Function

  Public Overloads Shared Operator =(ByVal a As GeoPaloMetRaAssegnato, ByVal b As GeoPaloMetRaAssegnato) As Boolean
    Dim id As Boolean

    id = (a Is Nothing)

    If id Then
      Return (b Is Nothing)
    End If

    Return (a.Equals(b))
  End Operator

  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetRaAssegnato, ByVal b As GeoPaloMetRaAssegnato) As Boolean
    Return Not (a = b)
  End Operator

  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("GeoPaloMetRaAssegnato", ns_uri)
    ' The reader requires "versione" to be the first attribute, so it must stay the first one
    ' written.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' XmlConvert writes culture-invariant text, so the value reads back the same under any locale.
    wrt.WriteAttributeString("rat", ns_uri, XmlConvert.ToString(m_rat))
    wrt.WriteAttributeString("sdt", ns_uri, XmlConvert.ToString(m_sdt))
    ' The base class data goes in as child content after all attributes, because XmlWriter does
    ' not allow attributes once content has been written.
    MyBase.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub

  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    Dim profid As Integer

    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetRaAssegnato" Then
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetRaAssegnato", rdr.LocalName)
    End If

    ' Legge gli attributi dell'elemento
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetRaAssegnato", "versione")
    End If

    Select Case rdr.Value
      Case "1.0"
        Do While rdr.MoveToNextAttribute
          Select Case rdr.LocalName
            ' Unknown attributes are skipped. A missing "rat" or "sdt" keeps the current field
            ' value.
            Case "rat"
              m_rat = XmlConvert.ToDouble(rdr.Value)
            Case "sdt"
              m_sdt = XmlConvert.ToDouble(rdr.Value)
          End Select
        Loop
        ' The reader returns to the element so that Depth below is measured from the element, not
        ' from an attribute.
        rdr.MoveToElement()

      Case Else
        Throw New ErrXmlConvVersioneException("GeoPaloMetRaAssegnato", rdr.Value)
    End Select

    ' Legge gli elementi figli
    profid = rdr.Depth
    rdr.Read()
    ' An empty element has no child, so the base class data is not read and keeps its current
    ' state.
    If rdr.Depth <= profid Then
      Exit Sub
    End If

    Do
      If rdr.NodeType = XmlNodeType.Element Then
        MyBase.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, profid)
        ' Only the first child element is passed to the base class.
        Exit Do
      End If

      rdr.Read()
    Loop While rdr.Depth > profid
  End Sub

  Public Shared Function NomeElementoXml(ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetRaAssegnato"

    Else
      Return ns_prefix & ":GeoPaloMetRaAssegnato"

    End If
  End Function

End Class
