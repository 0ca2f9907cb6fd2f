Imports System.Xml

''' <summary>
''' Metodologia di Reese e O'Neill (1988)
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsReeseONeill
  Inherits GeoPaloMetQs

#Region "membri dichiarati"

  ''' <summary>
  ''' Restituisce il nome del metodo, senza alcuna specifica [static].
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Shared Function Nome() As String
    Return "Reese e O'Neill"
  End Function
  ''' <summary>
  ''' Restituisce una stringa che descrive il metodo, senza alcuna specifica [static].
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Shared Function Descrizione() As String
    Return "Metodo proposto da Reese e O'Neill (1989). Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati."
  End Function
  ''' <summary>
  ''' Scrive una descrizione del metodo coordinata col documento.
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

    Dim p As New RelEParagrafo(rl)
    p.Inserisci("L'attrito laterale è valutato in termini di tensioni efficaci, in funzione di un coefficiente moltiplicativo della tensione verticale efficace. L'espressione proposta da Reese e O’Neill (1989) è riportata di seguito.")
    p.Inserisci(" Questo metodo e' applicabile a terreni non coesivi, solo per pali trivellati.")

    RelFormula(rl)

  End Sub

  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim p As New RelEParagrafo()
    Dim t As New RelTesto()
    t.Stringa = "f"
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = "s,lim"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = " = (1.5 - 0.245 z"
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = "0.5"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Apice
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = ") "
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = "s"
    t.StileCrea()
    t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = "'"
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = "v0"
    t.StileCrea()
    t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    p.Inserisci(t)
    t = New RelTesto()
    t.Stringa = " < 0.2 MPa"
    p.Inserisci(t)
    rl.Aggiungi(p)
  End Sub

  ''' <summary>
  ''' Restituisce se il metodo e` indicato, senza specifica
  ''' </summary>
  ''' <param name="ms">Tipo di palo</param>
  ''' <param name="ct">Classificazione del terreno</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                            ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    Select Case ct.Categoria
      Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
        Select Case ms
          Case Geo.ModEsecPalo.Infisso
            ' Palo infisso
            Return Geo.MCalIndicazione.NonIndicato
          Case Geo.ModEsecPalo.Avvitato
            ' Palo avvitato
            Return Geo.MCalIndicazione.NonIndicato

          ' Continuous flight auger piles are treated as bored piles.
          Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
            ' Palo trivellato
            Return Geo.MCalIndicazione.Indicato
          Case Geo.ModEsecPalo.Micropalo
            ' micropalo
            Return Geo.MCalIndicazione.NonIndicato
        End Select
      Case Else
        Return Geo.MCalIndicazione.NonIndicato
    End Select
    ' Reached when the pile type matches no inner case, so any unlisted type counts as not
    ' indicated.
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Restituisce se il metodo e` indicato, senza specifica
  ''' </summary>
  ''' <param name="ms">Tipo di palo</param>
  ''' <param name="ct">Classificazione del terreno</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                            ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    ' The method is never indicated for rock.
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Calcola il coefficiente moltiplicativo.
  ''' Calcola il coefficiente moltiplicativo.
  ''' </summary>
  ''' <param name="z"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function CalcolaBeta(ByVal z As Double) As Double
    ' The depth is divided by 100 before the square root, and beta is held between 0.25 and 1.2.
    ' For z = 400 it is 1.5 - 0.245 * 2 = 1.01; for z = 0 it is 1.2, and from about z = 2600
    ' down it is 0.25. A negative z makes Math.Sqrt return NaN.
    Return Math.Min(Math.Max(1.5 - 0.245 * Math.Sqrt(z / 100), 0.25), 1.2)
  End Function

#End Region


#Region "Sub e funzioni"
  ''' <summary>
  ''' Istanzia un nuovo oggetto.
  ''' </summary>
  Public Sub New()

  End Sub

  ''' <summary>
  ''' Istanzia un nuovo oggetto, copiando i dati da un'altro.
  ''' </summary>
  ''' <param name="m">Oggetto da copiare.</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal m As GeoPaloMetQsReeseONeill)
    MyBase.New(m)
  End Sub

  Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' Azzera eventuali Qs precedenti calcolati
    If dp.QcStratoInd(iqc) >= 0 Then
      ' All stored values are zeroed before any check. The liquefaction branch returns without
      ' writing, so it leaves these zeros as the result. Nothing is reset when the stratum index
      ' is negative.
      For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0
      Next
    End If

    ' Controlla dati
    If ControllaDatiPerQs(dp, ida, iqc, 0, rel, eer) = False Then Return False

    Dim beta, qs, qsFs, sigmav, zq, qszlim As Double

    ' Controllo se le punte sono soggette a liquefazione
    If dp.QcLiqOk(iqc) = False Then
      ' True is returned with zero friction, so the caller treats liquefied points as calculated
      ' rather than failed.
      If rel IsNot Nothing Then
        Dim prr As New RelEParagrafo(rel.Relazione)
        prr.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      ' setto la resistenza a zero
      Return True
    End If

    ' per Reese e o'neill
    sigmav = dp.QcTensSigma1v(iqc)
    ' Depth is measured downward from PaTerZ0 and clamped at 0. Points above that level get beta
    ' = 1.2, and CalcolaBeta never receives a negative value.
    zq = Math.Max(dp.PaTerZ0 - dp.QcZ(iqc).Coordinata, 0)
    beta = CalcolaBeta(zq)
    qszlim = 2.0#
    ' The friction is capped at qszlim, in the same units as sigmav. With beta 1.01, sigmav 1.0
    ' gives 1.01, while sigmav 2.0 gives 2.02, which is cut to 2.0.
    qs = Math.Min(beta * sigmav, qszlim)
    ' The tensile value is the capped compressive value times the tension coefficient, so it is
    ' also limited by qszlim.
    qsFs = qs * fsic.QsCoeffTraz

    ' Only entry 0 is written. Any further entries keep the zero set by the reset loop.
    dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc) = qs
    dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(0, iqc) = qsFs

    If rel IsNot Nothing Then
      Dim tpt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim prr As New RelEParagrafo(rel.Relazione)
      prr.Inserisci("Il valore del coefficiente di spinta ")
      prr.Inserisci("b", RelStileTes.RelCarTipo.Greco)
      prr.Inserisci(String.Format(", funzione della quota z, è {0:N3}. ", beta))
      prr.Inserisci("La tensione verticale efficace ")
      prr.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      prr.Inserisci("'")
      prr.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
      prr.Inserisci(" è ")
      prr.Inserisci(sigmav, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, tpt)
      prr.Inserisci(". L'attrito laterale calcolato vale ")
      prr.Inserisci(qs, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, tpt)
      prr.Inserisci(".")
    End If

    Return True

  End Function

  Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' primo calcolo e verifica singoli fs
    Dim iray As Integer = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.ReeseONeill, 0, fsic, orel, eer)
    ' A negative index means the first step failed. The three steps must run in this order
    ' because the later ones use iray.
    If iray < 0 Then Return False
    ' somma fs e calcolo rapporti su singoli sulla Resistenza laterale
    If Not CalcolaQsConSommaFs2(dp, ist, iray, fsic, orel, eer) Then Return False
    ' applica coefficiente maggiorativo
    Return CalcolaQsConSommaFs3(dp, ist, iray, fsic, orel, eer)
  End Function
  ''' <summary>
  ''' Verifica se il metodo e` indicato o meno
  ''' per lo strato specificato
  ''' (v. classe base)
  ''' </summary>
  ''' <param name="dp">Dati palo</param>
  ''' <param name="ist">Indice dello strato geotecnico</param>
  ''' <param name="rl">Relazione</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As MideVan.Geo.MCalIndicazione
    ' The method name is written first so that any error or suitability text follows it in the
    ' report.
    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

    Dim ris As Geo.MCalIndicazione

    Dim t As GeoTerreno

    t = dp.StTerreno(ist)
    If t Is Nothing Then
      ' The stratum number in the report is one-based.
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    If t.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If

    ris = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ris, rl)

    Return ris

  End Function

  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

  End Sub
  Public Overrides Function Nome(ByVal ns As Boolean) As String
    If ns Then
      Return Nome()
    Else
      Return String.Format("Metodo ""{0}"".", Nome)
    End If
  End Function
  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    If ino Then
      Return "Metodo " & Nome() & ". " & Descrizione()
    Else
      Return Descrizione()
    End If
  End Function

  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    Return 0
  End Function

  Public Overrides Function Clone() As GeoPaloMetQs
    Return New GeoPaloMetQsReeseONeill(Me)

  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' The class adds no data of its own, so equality rests on the base data plus the type check.
    If Not MyBase.Equals(obj) Then Return False

    If obj Is Nothing Then
      Return False
    End If

    If Not TypeOf obj Is GeoPaloMetQsReeseONeill Then
      Return False
    End If

    Return True
  End Function

  Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsReeseONeill, ByVal b As GeoPaloMetQsReeseONeill) As Boolean
    ' A left operand of Nothing gives True only when the right operand is also Nothing.
    If a Is Nothing Then Return b Is Nothing

    Return a.Equals(b)
  End Operator

  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsReeseONeill, ByVal b As GeoPaloMetQsReeseONeill) As Boolean
    Return Not (a = b)
  End Operator

#Region "xml"

  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    wrt.WriteStartElement("GeoPaloMetQsReeseONeill", ns_uri)
    ' This version string must match the "1.0" required by ConvertiDaXml.
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    MyBase.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub
  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsReeseONeill" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsReeseONeill", rdr.LocalName)
    ' The version attribute must be the first attribute on the element.
    If (Not rdr.MoveToFirstAttribute()) OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsReeseONeill", "versione")
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsReeseONeill", rdr.Value)

    rdr.MoveToElement()
    Dim dp As Integer = rdr.Depth
    rdr.Read()
    ' An element with no children returns here and leaves the base data unchanged.
    If rdr.Depth <= dp Then Exit Sub

    Do
      If rdr.NodeType <> XmlNodeType.Element Then
        rdr.Read()
        If rdr.Depth <= dp Then Exit Sub
        Continue Do
      End If

      ' Only the first child element is passed to the base class.
      MyBase.ConvertiDaXml(rdr, ns_uri)

      ' esco all'elemento successivo a quello d'origine
      XmlConv.XmlEsciDaElemento(rdr, dp)
      ' The reader has already been moved out of this element, so the loop runs at most once
      ' past this point.
      Exit Sub
    Loop

  End Sub
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQsReeseONeill"
    Else
      Return ns_prefix & ":GeoPaloMetQsReeseONeill"
    End If
  End Function

#End Region

#End Region

End Class
