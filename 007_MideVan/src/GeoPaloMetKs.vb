' Provides the methods that compute a pile's horizontal reaction modulus Ks for each soil layer:
' an abstract base plus a method that yields zero and one that uses a fixed assigned value. A
' caller invokes CalcolaKsMed for a layer, and each concrete class forwards to the shared
' CalcolaKsMedio with its own MCalPaloKs kind. CalcolaKsMedio reserves a Ks slot in dp.Portate,
' has the subclass's CalcolaKs fill one value per quota index, then stores a depth-weighted
' average in KsoMed. Report text is written only when an OpzRelazione is given, and errors go to
' the supplied listener. For XML, each subclass writes its own element with a versione attribute
' and nests the base element inside it.
Option Strict On
Option Explicit On

Imports IG = MideVan

''' <summary>
''' Interfaccia per un metodo di calcolo del Modulo di reazione orizzontale Ks
''' </summary>
<Serializable()> _
Public MustInherit Class GeoPaloMetKs
    Implements ICloneable
    Implements IErrAutoDiagnosi
    Implements IXmlConvertibile

#Region "Membri"

    ''' <summary>
    ''' Implementations write the Ks value for quota index iqc into slot ida of the layer that
    ''' contains iqc. Here ida is the slot index returned by KsAggiungi, not a quota index. A False
    ''' result makes CalcolaKsMedio stop and fail.
    ''' </summary>
    Protected MustOverride Function CalcolaKs( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iqc As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

    ''' <summary>
    ''' Calcola il Modulo di reazione orizzontale medio per lo strato di terreno indicato
    ''' </summary>
    ''' <param name="dp">Dati del palo</param>
    Public MustOverride Function CalcolaKsMed( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

    ''' <summary>
    ''' Sets the method's parameters for layer ist at level liv. The assigned method resets its
    ''' value to zero, and the disabled method does nothing.
    ''' </summary>
    Public MustOverride Sub Imposta( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal liv As Util.Scala5Valori)

    ''' <summary>
    ''' In both concrete classes, ns True returns the bare name and False returns it wrapped as a
    ''' sentence. Descrizione(True) puts the name in front of the description.
    ''' </summary>
    Public MustOverride Function Nome(ByVal ns As Boolean) As String
    Public MustOverride Function Descrizione(ByVal ino As Boolean) As String

#End Region

#Region "Costruttori"

    Public Sub New()

    End Sub
    ''' <summary>
    ''' The base class holds no state, so the copy constructor copies nothing here. Subclasses copy
    ''' their own fields.
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetKs)

    End Sub

#End Region

#Region "Proprietà"

#End Region

#Region "Metodi protetti"

    ''' <summary>
    ''' The caller supplies no error listener, so errors go to IG.Err.PattumieraErroriEsteso and
    ''' only the Boolean result reaches the caller.
    ''' </summary>
    Protected Function CalcolaKs( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iqc As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione _
        ) As Boolean

        Dim ris As Boolean

        ris = Me.CalcolaKs(dp, ida, iqc, ocal, orel, IG.Err.PattumieraErroriEsteso)

        Return ris

    End Function

    ''' <summary>
    ''' Convenience overload of CalcolaKsMed that sends errors to IG.Err.PattumieraErroriEsteso.
    ''' Report text is still written if orel is not Nothing.
    ''' </summary>
    Public Function CalcolaKsMed( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione _
        ) As Boolean

        Dim ris As Boolean

        ris = Me.CalcolaKsMed(dp, ist, ocal, orel, IG.Err.PattumieraErroriEsteso)

        Return ris

    End Function

    ''' <summary>
    ''' Passes Nothing as the report target, so overrides hand Nothing to the report helpers.
    ''' </summary>
    Public Function Indicato( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal cdd As Boolean _
        ) As IG.Geo.MCalIndicazione

        Return Me.Indicato(dp, ist, cdd, Nothing)

    End Function

    ''' <summary>
    ''' The base answer is NonIndicato. Each concrete method overrides this and checks its
    ''' suitability against the layer's soil.
    ''' </summary>
    Public Overridable Function Indicato( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal cdd As Boolean, _
        ByVal rl As IG.IRelInsElementi _
        ) As IG.Geo.MCalIndicazione

        'restituisce NonIndicato perchè i classi particolari vanno definite
        Return IG.Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary>
    ''' Reports an error and returns False when iqc is negative or no layer exists at that quota.
    ''' OrElse ensures QcStrato is never called with a negative index.
    ''' </summary>
    Protected Function ControllaDatiPerKs( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iqc As Integer, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

        If iqc < 0 OrElse dp.QcStrato(iqc) Is Nothing Then
            IG.GeoPalo.SegnalaErroreRelMsg(
                Me.Nome(True), "terreno non presente alla quota indicata",
                orel, eer
                )
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns False in four cases: the pile does not cross layer ist, the layer has no soil, no Ks
    ''' slot can be obtained, or any per-quota calculation fails. On success, every quota in the
    ''' slot's range holds a value and KsoMed holds the trapezoid-weighted average over the crossed
    ''' thickness.
    ''' </summary>
    Protected Function CalcolaKsMedio( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal mc As IG.Geo.MCalPaloKs, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

        Dim iQcKs As Integer
        Dim ida, iqW_I, iqW_F As Integer
        Dim KsOAnt, KsO As Double
        Dim Area, Spes, SpessoreTot As Double
        Dim ter As IG.GeoTerreno
        Dim rs As Double
        Dim par As IG.RelEParagrafo

        ' Writes the introductory paragraph only when a report is requested. par is reused later
        ' for the result paragraph.
        If Not (orel Is Nothing) Then
            par = New IG.RelEParagrafo(orel.Relazione)
            par.Inserisci("Metodo ")
            IG.GeoPalo.AggiungiTestoMetodo(Me.Nome(True), par, True)
            par.Inserisci(" per il calcolo del modulo di reazione orizzontale.")
        End If

        ' StIndiciPaloFusto fills iqW_I and iqW_F with the quota indices where the shaft enters
        ' and leaves the layer. A False result means the layer is not crossed.
        If Not dp.StIndiciPaloFusto(ist, iqW_I, iqW_F) Then
            If Not (orel Is Nothing) Then
                With New IG.RelEParagrafo(orel.Relazione)
                    .Inserisci("Questo strato di terreno non è attraversato dal palo.")
                End With
            End If
            Return False
        End If

        ' The soil is fetched here only to check that it is present. The concrete CalcolaKs
        ' methods read layer data through dp directly.
        ter = dp.StTerreno(ist)
        If ter Is Nothing Then
            IG.GeoPalo.SegnalaErroreRelMsg( _
               Me.Nome(True), "terreno non presente in questo strato", _
               orel, eer)
            Return False
        End If

        '----- Calcola i Ks

        iQcKs = dp.Portate.KsAggiungi(ist, mc, False)
        ' KsAggiungi returns the slot index for this layer and method kind, and a negative value
        ' means failure. The slot's stiffnesses are cleared before any value is written, so stale
        ' data cannot reach the average.
        If iQcKs >= 0 Then
            dp.Portate.KsDati(ist, iQcKs).AzzeraRigidezze()
        Else
            Return False
        End If
        ' When reporting, the code describes the crossed range and runs CalcolaKs once at the
        ' middle quota, only to produce its report text. With iqW_I=4 and iqW_F=9, integer
        ' division gives 13\2=6. The result of that call is ignored, and the loop below recomputes
        ' every quota without a report.
        If Not (orel Is Nothing) Then
            With New IG.RelEParagrafo(orel.Relazione)
                .Inserisci("Il palo attraversa questo strato da quota ")
                .Inserisci( _
                    dp.QcZ(iqW_I).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, _
                    orel.UMConvenzioni, UMis.OpzTesto.Predefinito)
                .Inserisci(" a quota ")
                .Inserisci( _
                    dp.QcZ(iqW_F).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, _
                    orel.UMConvenzioni, UMis.OpzTesto.Predefinito)
                .Inserisci(". Segue il calcolo alla quota intermedia di ")
                .Inserisci( _
                    dp.QcZ((iqW_I + iqW_F) \ 2).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, _
                    orel.UMConvenzioni, UMis.OpzTesto.Predefinito)
                .Inserisci(".")
            End With
            Me.CalcolaKs(dp, iQcKs, (iqW_I + iqW_F) \ 2, ocal, orel, IG.Err.PattumieraErroriEsteso)
        End If
        ' The range now comes from the slot's own QcIndice0/QcIndice1, not from StIndiciPaloFusto.
        ' Each quota is computed with orel Nothing, so no report text is added, while errors go to
        ' eer. The first failure returns False with KsoMed not updated.
        iqW_I = dp.Portate.KsDati(ist, iQcKs).QcIndice0
        iqW_F = dp.Portate.KsDati(ist, iQcKs).QcIndice1
        For ida = iqW_I To iqW_F
            If Not Me.CalcolaKs(dp, iQcKs, ida, ocal, Nothing, eer) Then
                Return False
            End If
        Next ida

        '----- Calcola il Ks medio

        Area = 0
        ' Trapezoidal average over depth. Example: coordinates 0, -1, -3 with Kso 10, 20, 20 give
        ' 0.5*1*30=15 plus 0.5*2*40=40, so 55 over a total thickness of 3 gives about 18.33.
        SpessoreTot = 0
        KsOAnt = dp.Portate.KsDati(ist, iQcKs).QcKso(iqW_I)
        KsO = 0
        For ida = iqW_I + 1 To iqW_F
            KsO = dp.Portate.KsDati(ist, iQcKs).QcKso(ida)
            Spes = dp.QcZ(ida - 1).Coordinata - dp.QcZ(ida).Coordinata
            ' Double.Epsilon is the smallest positive Double, so only zero or negative thicknesses
            ' are skipped. KsOAnt still advances, so the next segment starts from this quota's
            ' value.
            If Spes > Double.Epsilon Then
                Area += 0.5 * Spes * (KsOAnt + KsO)
                SpessoreTot += Spes
            End If
            KsOAnt = KsO
        Next ida
        ' With a single quota, or with only coincident quotas, no thickness accumulates and the
        ' average is 0 instead of a division by zero.
        If SpessoreTot > 0 Then
            Area /= SpessoreTot
        Else
            Area = 0
        End If
        ' The stored mean is read back from the slot for the report, so the text shows exactly
        ' what was saved.
        dp.Portate.KsDati(ist, iQcKs).KsoMed = Area
        If Not (orel Is Nothing) Then
            par = New IG.RelEParagrafo(orel.Relazione)
            par.Inserisci("Modulo di reazione orizzontale medio: ")
            rs = dp.Portate.KsDati(ist, iQcKs).KsoMed
            IG.GeoPalo.AggiungiTestoKs(rs, orel.UMConvenzioni, par, False, True)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Controlla la congruita' delle proprieta'
    ''' ritornando il numero di errori riscontrati
    ''' </summary>
    Public Function Controlla() As Integer Implements IG.IErrAutoDiagnosi.Controlla

        'Utilizza il controllo esteso
        Dim aaux As New ErrAscoltaEccezione(Nothing, False)
        ' Builds a fresh ErrAscoltaEccezione and returns whatever count the subclass's
        ' Controlla(aee) reports on it.
        Return Me.Controlla(aaux)

    End Function

#End Region

#Region "IClonabile"

    ''' <summary>
    ''' The typed Clone is supplied by each subclass through its copy constructor. Clone1 forwards
    ''' to it so that ICloneable.Clone returns the same copy.
    ''' </summary>
    Public MustOverride Function Clone() As GeoPaloMetKs
    Private Function Clone1() As Object Implements ICloneable.Clone
        Return Me.Clone
    End Function

#End Region

#Region "IValutabile"

    ''' <summary>
    ''' True for any non-Nothing GeoPaloMetKs, whatever its subclass. Subclass overrides call this
    ''' first and then add their own type and field checks.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetKs Then Return False

        Return True

    End Function

    ''' <summary>
    ''' A Nothing left operand equals only a Nothing right operand, so Nothing &lt;&gt; Nothing is
    ''' False. Otherwise the result is a.Equals(b), which dispatches to the subclass override.
    ''' </summary>
    Public Shared Operator =(ByVal a As GeoPaloMetKs, ByVal b As GeoPaloMetKs) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As GeoPaloMetKs, ByVal b As GeoPaloMetKs) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IErrAutoDiagnosi"

    ''' <summary>
    ''' Subclasses return the number of errors they reported to aee during this call.
    ''' </summary>
    Public MustOverride Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IG.IErrAutoDiagnosi.Controlla

#End Region

#Region "IXmlConvertibile"

    ''' <summary>
    ''' Writes an empty GeoPaloMetKs element with versione "1.0". Subclasses call this inside their
    ''' own element, so the base element always appears as a child.
    ''' </summary>
    Public Overridable Sub ConvertiInXml( _
        ByVal wrt As System.Xml.XmlWriter, _
        ByVal ns_uri As String _
        ) Implements IG.IXmlConvertibile.ConvertiInXml

        wrt.WriteStartElement("GeoPaloMetKs", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        '----- GeoPaloMetKs

        'Nothing da convertire

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' The reader must be positioned on the GeoPaloMetKs element, and its first attribute must be
    ''' versione with value "1.0"; otherwise a specific exception is thrown. The element carries no
    ''' data, so it is then skipped.
    ''' </summary>
    Public Overridable Sub ConvertiDaXml( _
        ByVal rdr As System.Xml.XmlReader, _
        ByVal ns_uri As String _
        ) Implements IG.IXmlConvertibile.ConvertiDaXml

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetKs" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetKs", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetKs", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetKs", rdr.Value)
        End If

        '----- GeoPaloMetKs

        rdr.Skip()

    End Sub

    ''' <summary>
    ''' Example: prefix "p" gives "p:GeoPaloMetKs". A Nothing or empty prefix gives the bare name.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetKs"
        Else
            Return ns_prefix & ":GeoPaloMetKs"
        End If
    End Function

#End Region

End Class

''' <summary>
''' Metodo di sola visualizzazione
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetKsDisattivo
    Inherits GeoPaloMetKs

#Region "Membri"

    ''' <summary>
    ''' These shared overloads sit beside the instance Nome(ns) and Descrizione(ino). The instance
    ''' versions call them through Me.
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Disattivo"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "Modulo di reazione orizzontale nullo."
    End Function

    Public Overloads Shared Sub Descrizione(ByVal rl As IG.IRelInsElementi)
        With New IG.RelEParagrafo(rl)
            .Inserisci("Modulo di reazione orizzontale nullo.")
        End With
    End Sub

    ''' <summary>
    ''' The disabled method is declared suitable for every pile type and soil class; the rock
    ''' overload below does the same.
    ''' </summary>
    Public Overloads Shared Function Indicato( _
        ByVal ms As IG.Geo.ModEsecPalo, _
        ByVal ct As GeoClasseTerreno _
        ) As IG.Geo.MCalIndicazione

        Return IG.Geo.MCalIndicazione.Indicato

    End Function

    Public Overloads Shared Function Indicato( _
        ByVal ms As IG.Geo.ModEsecPalo, _
        ByVal ct As GeoClasseRoccia _
        ) As IG.Geo.MCalIndicazione

        Return IG.Geo.MCalIndicazione.Indicato

    End Function

#End Region

#Region "Costruttori"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal m As GeoPaloMetKsDisattivo)
        MyBase.New(m)
    End Sub

#End Region

#Region "Proprietà"

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Always writes 0 into the quota's slot, provided iqc belongs to a layer (QcStratoInd not
    ''' negative). Both the liquefiable branch and the normal branch return True, and only the
    ''' report sentence differs.
    ''' </summary>
    Protected Overrides Function CalcolaKs( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iqc As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

        'inizializza comunque gli elementi
        If dp.QcStratoInd(iqc) >= 0 Then
            dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = 0
        End If

        ' When QcLiqOk is False, the quota is treated as liquefiable and the report says so before
        ' the normal sentence would be reached.
        If Not dp.QcLiqOk(iqc) Then
            If Not (orel Is Nothing) Then
                With New IG.RelEParagrafo(orel.Relazione)
                    .Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
                End With
            End If
            Return True
        End If

        If Not (orel Is Nothing) Then
            With New IG.RelEParagrafo(orel.Relazione)
                .Inserisci("La resistenza laterale trasversale è nulla.")
            End With
        End If

        Return True

    End Function

    ''' <summary>
    ''' Passing the Disattiva kind makes KsAggiungi choose the slot that matches this method.
    ''' </summary>
    Public Overrides Function CalcolaKsMed( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

        Return Me.CalcolaKsMedio(dp, ist, IG.Geo.MCalPaloKs.Disattiva, ocal, orel, eer)

    End Function

    ''' <summary>
    ''' Writes the method name to rl, then reports an undefined soil using a 1-based layer number
    ''' (ist 0 gives "strato 1"). Otherwise it returns and reports the shared Indicato for the pile
    ''' type and the layer's soil class.
    ''' </summary>
    Public Overloads Overrides Function Indicato( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal cdd As Boolean, _
        ByVal rl As IG.IRelInsElementi _
        ) As IG.Geo.MCalIndicazione

        Dim ris As IG.Geo.MCalIndicazione
        Dim ter As IG.GeoTerreno

        IG.GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        ter = dp.StTerreno(ist)
        If ter Is Nothing Then
            IG.GeoPalo.AggiungiTestoRelErrore( _
                String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return IG.Geo.MCalIndicazione.NonIndicato
        End If

        ris = Me.Indicato(dp.Palo.Tipo, ter.ClasseTerreno)

        IG.GeoPalo.AggiungiTestoRelIdoneita(ris, rl)

        Return ris

    End Function

    ''' <summary>
    ''' The method has no parameters, so there is nothing to set.
    ''' </summary>
    Public Overrides Sub Imposta( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal liv As Util.Scala5Valori)

        'non valorizza nulla

    End Sub

    ''' <summary>
    ''' Me.Nome() resolves to the shared overload. ns False yields the text Metodo "Disattivo". with
    ''' a final period.
    ''' </summary>
    Public Overloads Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then
            Return Me.Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Me.Nome)
        End If
    End Function

    ''' <summary>
    ''' ino True yields "Disattivo. Modulo di reazione orizzontale nullo.".
    ''' </summary>
    Public Overloads Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then
            Return Me.Nome & ". " & Me.Descrizione
        Else
            Return Me.Descrizione
        End If
    End Function

    ''' <summary>
    ''' There are no fields to check, so the error count is always 0.
    ''' </summary>
    Public Overloads Overrides Function Controlla(ByVal aee As IG.IErrAscoltatoreEsteso) As Integer
        Return 0
    End Function

#End Region

#Region "IClonabile"

    Public Overrides Function Clone() As IG.GeoPaloMetKs
        Return New GeoPaloMetKsDisattivo(Me)
    End Function

#End Region

#Region "IValutabile"

    ''' <summary>
    ''' After the base check, equality depends only on the runtime type, because the class has no
    ''' fields.
    ''' </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetKsDisattivo Then Return False

        Return True

    End Function

    Public Overloads Shared Operator =(ByVal a As GeoPaloMetKsDisattivo, ByVal b As GeoPaloMetKsDisattivo) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetKsDisattivo, ByVal b As GeoPaloMetKsDisattivo) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    ''' <summary>
    ''' Produces a GeoPaloMetKsDisattivo element with versione "1.0" that wraps the base
    ''' GeoPaloMetKs element. ConvertiDaXml expects this same nesting.
    ''' </summary>
    Public Overrides Sub ConvertiInXml( _
        ByVal wrt As System.Xml.XmlWriter, _
        ByVal ns_uri As String _
        )

        wrt.WriteStartElement("GeoPaloMetKsDisattivo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        '----- classe base
        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' After validating the element and its version, the reader moves back from the attribute to
    ''' the element so that Depth refers to this element. The first child element is handed to the
    ''' base reader, and XmlConv.XmlEsciDaElemento is called with the outer depth. An empty element
    ''' ends the loop at once.
    ''' </summary>
    Public Overrides Sub ConvertiDaXml( _
        ByVal rdr As System.Xml.XmlReader, _
        ByVal ns_uri As String _
        )

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetKsDisattivo" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetKsDisattivo", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetKsDisattivo", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetKsDisattivo", rdr.Value)
        End If

        rdr.MoveToElement()

        '----- classe base

        Dim lvl As Integer = rdr.Depth
        rdr.Read()
        Do While rdr.Depth > lvl
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, lvl)
                Exit Do
            End If
            rdr.Read()
        Loop

    End Sub

    ''' <summary>
    ''' Shadows hides the base's shared NomeElementoXml, so the name returned depends on the class
    ''' it is called through.
    ''' </summary>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetKsDisattivo"
        Else
            Return ns_prefix & ":GeoPaloMetKsDisattivo"
        End If
    End Function

#End Region

End Class

''' <summary>
''' Modulo di reazione orizzontale assegnato
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetKsAssegnato
    Inherits GeoPaloMetKs

#Region "Membri"

    ''' <summary>
    ''' The assigned Ks value. It is written into every non-liquefiable quota, saved as the kso
    ''' attribute, and flagged by Controlla when negative.
    ''' </summary>
    Private m_kso As Double

    Public Overloads Shared Function Nome() As String
        Return "Assegnato"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "Il valore del modulo di reazione orizzontale è assegnato a priori."
    End Function

    Public Overloads Shared Sub Descrizione(ByVal rl As IG.IRelInsElementi)
        With New IG.RelEParagrafo(rl)
            .Inserisci("Il valore del modulo di reazione orizzontale è assegnato a priori.")
        End With
    End Sub

    Public Overloads Shared Function Indicato( _
        ByVal ms As IG.Geo.ModEsecPalo, _
        ByVal ct As GeoClasseTerreno _
        ) As IG.Geo.MCalIndicazione

        Return IG.Geo.MCalIndicazione.Indicato

    End Function

    Public Overloads Shared Function Indicato( _
        ByVal ms As IG.Geo.ModEsecPalo, _
        ByVal ct As GeoClasseRoccia _
        ) As IG.Geo.MCalIndicazione

        Return IG.Geo.MCalIndicazione.Indicato

    End Function

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' The default instance has Ks 0.
    ''' </summary>
    Public Sub New()
        Me.New(0)
    End Sub

    Public Sub New(ByVal kso As Double)
        Me.m_kso = kso
    End Sub

    Public Sub New(ByVal m As GeoPaloMetKsAssegnato)
        MyBase.New(m)
        Me.m_kso = m.m_kso
    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' No validation is done here. A negative value is caught only when Controlla is called.
    ''' </summary>
    Public Property ModuloReaz() As Double
        Get
            Return Me.m_kso
        End Get
        Set(ByVal value As Double)
            Me.m_kso = value
        End Set
    End Property

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Writes 0 first, so a liquefiable quota keeps 0, then writes m_kso. Example: m_kso 5000 on
    ''' quotas 0, -1, -2 with the middle one liquefiable gives Kso 5000, 0, 5000, and CalcolaKsMedio
    ''' averages (2500+2500)/2=2500. With no liquefiable quota, the average equals m_kso.
    ''' </summary>
    Protected Overrides Function CalcolaKs( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iqc As Integer, _
        ByVal fsic As IG.GeoPalo.OpzCalcolo, _
        ByVal rel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

        'inizializza comunque gli elementi
        If dp.QcStratoInd(iqc) >= 0 Then
            dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = 0
        End If

        If Not dp.QcLiqOk(iqc) Then
            If Not (rel Is Nothing) Then
                With New IG.RelEParagrafo(rel.Relazione)
                    .Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
                End With
            End If
            Return True
        End If

        ' Skipped when iqc belongs to no layer. The method still returns True and writes its
        ' report.
        If dp.QcStratoInd(iqc) >= 0 Then
            dp.Portate.KsDati(dp.QcStratoInd(iqc), ida).QcKso(iqc) = Me.m_kso
        End If

        If Not (rel Is Nothing) Then
            With New IG.RelEParagrafo(rel.Relazione)
                .Inserisci("Il modulo di reazione orizzontale assegnato vale ")
                .Inserisci(Me.m_kso, UMisConvenzioni.Tipologia.CoefficientiDiWinkler, rel.UMConvenzioni, UMis.OpzTesto.Predefinito)
                .Inserisci(".")
            End With
        End If

        Return True

    End Function

    Public Overrides Function CalcolaKsMed( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal ocal As IG.GeoPalo.OpzCalcolo, _
        ByVal orel As IG.GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso _
        ) As Boolean

        Return Me.CalcolaKsMedio(dp, ist, IG.Geo.MCalPaloKs.Assegnato, ocal, orel, eer)

    End Function

    ''' <summary>
    ''' Same flow as the disabled method: write the name, check the soil, then return and report the
    ''' shared suitability.
    ''' </summary>
    Public Overloads Overrides Function Indicato( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal cdd As Boolean, _
        ByVal rl As IG.IRelInsElementi _
        ) As IG.Geo.MCalIndicazione

        Dim ris As IG.Geo.MCalIndicazione
        Dim ter As IG.GeoTerreno

        IG.GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        ter = dp.StTerreno(ist)
        If ter Is Nothing Then
            IG.GeoPalo.AggiungiTestoRelErrore( _
                String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return IG.Geo.MCalIndicazione.NonIndicato
        End If

        ris = Me.Indicato(dp.Palo.Tipo, ter.ClasseTerreno)

        IG.GeoPalo.AggiungiTestoRelIdoneita(ris, rl)

        Return ris

    End Function

    ''' <summary>
    ''' Resets the assigned value to 0 whatever the layer and level.
    ''' </summary>
    Public Overrides Sub Imposta( _
        ByVal dp As IG.GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal liv As Util.Scala5Valori)

        Me.m_kso = 0

    End Sub

    Public Overloads Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then
            Return Me.Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Me.Nome)
        End If
    End Function

    Public Overloads Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then
            Return Me.Nome & ". " & Me.Descrizione
        Else
            Return Me.Descrizione
        End If
    End Function

    ''' <summary>
    ''' Counts only the errors added during this call by comparing aee.NumeroErrori before and
    ''' after, so a negative m_kso gives 1.
    ''' </summary>
    Public Overloads Overrides Function Controlla(ByVal aee As IG.IErrAscoltatoreEsteso) As Integer
        Dim n As Integer

        n = aee.NumeroErrori

        If Me.m_kso < 0 Then
            IG.GeoPalo.SegnalaErroreRelMsg( _
                Me.Nome(True), "Modulo di reazione orizzontale negativo", _
                Nothing, aee)
        End If

        Return aee.NumeroErrori - n

    End Function

#End Region

#Region "IClonabile"

    Public Overrides Function Clone() As GeoPaloMetKs
        Return New GeoPaloMetKsAssegnato(Me)
    End Function

#End Region

#Region "IValutabile"

    ''' <summary>
    ''' Equal only when obj is also an assigned method with exactly the same m_kso. No tolerance is
    ''' applied.
    ''' </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetKsAssegnato Then Return False

        With DirectCast(obj, GeoPaloMetKsAssegnato)
            If Me.m_kso <> .m_kso Then Return False
        End With

        Return True

    End Function

    Public Overloads Shared Operator =(ByVal a As GeoPaloMetKsAssegnato, ByVal b As GeoPaloMetKsAssegnato) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetKsAssegnato, ByVal b As GeoPaloMetKsAssegnato) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    Public Overrides Sub ConvertiInXml( _
        ByVal wrt As System.Xml.XmlWriter, _
        ByVal ns_uri As String _
        )

        wrt.WriteStartElement("GeoPaloMetKsAssegnato", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        '----- GeoPaloMetKsAssegnato
        wrt.WriteAttributeString("kso", ns_uri, Xml.XmlConvert.ToString(Me.m_kso))

        '----- classe base
        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    Public Overrides Sub ConvertiDaXml( _
        ByVal rdr As System.Xml.XmlReader, _
        ByVal ns_uri As String _
        )

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetKsAssegnato" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetKsAssegnato", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetKsAssegnato", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetKsAssegnato", rdr.Value)
        End If

        Do While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "kso" : Me.m_kso = Xml.XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        ' Returns from the attributes to the element so that Depth and Read walk its children, as
        ' in the disabled method.
        rdr.MoveToElement()

        '----- classe base

        Dim lvl As Integer
        lvl = rdr.Depth
        rdr.Read()
        Do While rdr.Depth > lvl
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, lvl)
                Exit Do
            End If
            rdr.Read()
        Loop

    End Sub

    ''' <summary>
    ''' Shadows the base name so that serialization code can ask this class for its own element
    ''' name.
    ''' </summary>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetKsAssegnato"
        Else
            Return ns_prefix & ":GeoPaloMetKsAssegnato"
        End If
    End Function

#End Region

End Class
