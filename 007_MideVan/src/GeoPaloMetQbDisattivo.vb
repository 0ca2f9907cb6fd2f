' Supplies a pile base-resistance method that switches the base contribution off: both calculation
' paths leave zero capacity, and only the report text differs by case. CalcolaQb and CalcolaQaac
' run the same three shared base-class steps as the other methods, passing
' Geo.MCalPaloQb.Disattiva. The class keeps no data of its own. Equality therefore depends only on
' type and base state, and the XML element carries a version attribute plus whatever the base part
' writes.
Imports MideVan.Util

<Serializable()>
Public NotInheritable Class GeoPaloMetQbDisattivo
  Inherits GeoPaloMetQb

  Public Overloads Shared Function Nome() As String
    Return "Disattivo"
  End Function

  Public Overloads Shared Function Descrizione() As String
    Return "Portata di base disattivata."
  End Function

  Public Overloads Shared Sub Descrizione(rl As IRelInsElementi)
    Dim re As New RelEParagrafo(rl)
    re.Inserisci("Portata di base disattivata.")
  End Sub

  Public Overloads Shared Function Indicato(ms As Geo.ModEsecPalo, ct As GeoClasseTerreno) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.Indicato
  End Function

  Public Overloads Shared Function Indicato(ms As Geo.ModEsecPalo, ct As GeoClasseRoccia) As Geo.MCalIndicazione
    Return Geo.MCalIndicazione.Indicato
  End Function

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Copy constructor used by Clone; only base state exists to copy.
  ''' </summary>
  Public Sub New(m As GeoPaloMetQbDisattivo)
    MyBase.New(m)
  End Sub

  Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, _
                                         ByVal rel As GeoPalo.OpzRelazione, _
                                         ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Zero is the final value on every path; the liquefaction test below only selects the sentence
    ' written to the report.
    dp.Portate.QbDati(ida)(0) = 0

    If dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) = False Then
      'Terreno soggetto a liquefazione
      If rel IsNot Nothing Then
        Dim re As New RelEParagrafo(rel.Relazione)
        re.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto " & _
                     "resistenza nulla.")
      End If

      Return True
    End If

    ' Reached when the soil is not liquefiable; the capacity stays at the zero written above.
    If rel IsNot Nothing Then
      Dim re As New RelEParagrafo(rel.Relazione)
      re.Inserisci("La capacità portante è nulla.")
    End If
    Return True
  End Function

  Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, _
                                      ByVal fsic As GeoPalo.OpzCalcolo, _
                                      ByVal orel As GeoPalo.OpzRelazione, _
                                      ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer

    ' A negative ida ends the calculation with False, and each later step runs only after the
    ' earlier one succeeded.
    ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Disattiva, 0, fsic, orel, eer)

    If ida < 0 Then Return False

    If CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) = False Then Return False

    Return CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer)
  End Function

  Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, _
                                            ByVal ida As Integer, ByVal iaac As Integer, _
                                            ByVal fsic As GeoPalo.OpzCalcolo, _
                                            ByVal rel As GeoPalo.OpzRelazione, _
                                            ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' No bulb interference test is made here; the enlargement's capacity is zero whatever the
    ' outcome.
    dp.Portate.QaacDati(iaac, ida)(0) = 0

    ' Uses the depth range stored for enlargement iaac.
    If dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) = False Then
      'Terreno soggetto a liquefazione
      If rel IsNot Nothing Then
        Dim re As New RelEParagrafo(rel.Relazione)
        re.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto " & _
                     "resistenza nulla.")
      End If

      Return True
    End If

    If rel IsNot Nothing Then
      Dim re As New RelEParagrafo(rel.Relazione)
      re.Inserisci("La capacità portante è nulla.")
    End If
    Return True
  End Function

  Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim ida As Integer

    ' The same sequence as CalcolaQb, with iaac forwarded to each step.
    ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Disattiva, 0, fsic, orel, eer)

    If ida < 0 Then Return False

    If CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) = False Then Return False

    Return CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer)
  End Function

  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, _
                                     ByVal ist As Integer, _
                                     ByVal cdd As Boolean, _
                                     ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    Dim t As GeoTerreno
    Dim ig As Geo.MCalIndicazione

    ' The name line is written before the layer check, so it appears on the error path too.
    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

    t = dp.StTerreno(ist)
    If t Is Nothing Then
      ' The layer number is printed 1-based; ist = 0 gives "strato 1".
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ' The shared overload answers Indicato for every pile type and class, so NonIndicato arises
    ' only from a missing soil.
    ig = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ig, rl)

    Return ig
  End Function

  ''' <summary>
  ''' With no fields of its own, the method leaves the instance unchanged whatever dp, ist and liv
  ''' hold.
  ''' </summary>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, _
                               ByVal ist As Integer, _
                               ByVal liv As Util.Scala5Valori)

  End Sub

  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' With ns True the result is the bare name; with False it is the sentence form, e.g. Metodo
    ' "Disattivo".
    If ns = True Then Return Nome()

    Return String.Format("Metodo ""{0}"".", Nome())
  End Function

  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    ' With ino True the name and a period come before the description.
    If ino = True Then Return Nome() & ". " & Descrizione()
    Return Descrizione()
  End Function

  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    'Non è richiesta nessuna particolare verifica
    Return 0
  End Function

  Public Overrides Function Clone() As GeoPaloMetQb
    Return New GeoPaloMetQbDisattivo(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Base equality comes first, then type; no fields follow, so two instances with equal base
    ' state are equal.
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False
    If (TypeOf obj Is GeoPaloMetQbDisattivo) = False Then Return False

    Return True
  End Function

  Public Overloads Shared Operator =(a As GeoPaloMetQbDisattivo, b As GeoPaloMetQbDisattivo) As Boolean
    ' Two Nothing operands are equal, a Nothing left operand matches only Nothing, and otherwise
    ' Equals decides.
    If a Is Nothing Then Return b Is Nothing

    Return a.Equals(b)
  End Operator

  Public Overloads Shared Operator <>(a As GeoPaloMetQbDisattivo, b As GeoPaloMetQbDisattivo) As Boolean
    Return Not a = b
  End Operator

  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("GeoPaloMetQbDisattivo", ns_uri)

    ' The version attribute is written before the base call so that it precedes any content the
    ' base part writes.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    Dim d As Integer

    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
       rdr.LocalName <> "GeoPaloMetQbDisattivo" Then _
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbDisattivo", rdr.LocalName)

    ' The version must be the first attribute and must equal "1.0"; any further attributes are
    ' never read.
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then _
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbDisattivo", "versione")
    If rdr.Value <> "1.0" Then _
      Throw New ErrXmlConvVersioneException("GeoPaloMetQbDisattivo", rdr.Value)

    rdr.MoveToElement()

    d = rdr.Depth

    rdr.Read()

    ' An element with no children ends reading here without calling the base part.
    If rdr.Depth <= d Then Return

    Do
      ' Non-element nodes are skipped until the first child element, which alone goes to the base
      ' reader before XmlEsciDaElemento gets the recorded depth.
      If rdr.NodeType <> Xml.XmlNodeType.Element Then
        rdr.Read()
        Continue Do
      End If

      MyBase.ConvertiDaXml(rdr, ns_uri)

      XmlConv.XmlEsciDaElemento(rdr, d)
      Return
    Loop While rdr.Depth > d
  End Sub

  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Prefix "g" gives "g:GeoPaloMetQbDisattivo"; Nothing or "" gives the bare name.
    If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetQbDisattivo"
    Return ns_prefix & ":GeoPaloMetQbDisattivo"
  End Function
End Class
