Imports System.Xml

''' <summary>Scelte dell'utente sui metodi utilizzati nell'interpretazione
''' geotecnica.</summary>
<Serializable()> _
Public Class GeoIntInsMetodi
    Implements ICloneable
    Implements IXmlConvertibile

#Region "Classi Annidate"

    ''' <summary>Contiene i risultati dell'interpretazione geotecnica
    ''' per tutte le coppie parametro/metodo di una prova SPT.</summary>
    <Serializable()> _
    Public NotInheritable Class RisultatiSpt
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' densita' relativa con metodo SPT.</summary>
        Private m_dr As GeoIntSptDr.Risultati = New GeoIntSptDr.Risultati

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' angolo d'attrito con metodo SPT.</summary>
        Private m_fi As GeoIntSptFi.Risultati = New GeoIntSptFi.Risultati

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' coesione non drenata con metodo SPT.</summary>
        Private m_su As GeoIntSptSu.Risultati = New GeoIntSptSu.Risultati

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' velocita' onde S con metodo SPT.</summary>
        Private m_vs As GeoIntSptVs.Risultati = New GeoIntSptVs.Risultati

        ''' <summary>Costruttore.</summary>
        Public Sub New()
        End Sub

        ''' <summary>Costruttore.</summary>
        Public Sub New(ByVal o As RisultatiSpt)
            ' Builds new result objects from those of o, so the copy shares no field reference
            ' with o. o must not be Nothing.
            m_dr = New GeoIntSptDr.Risultati(o.m_dr)
            m_fi = New GeoIntSptFi.Risultati(o.m_fi)
            m_su = New GeoIntSptSu.Risultati(o.m_su)
            m_vs = New GeoIntSptVs.Risultati(o.m_vs)
        End Sub

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro densita' relativa con metodo SPT.</summary>
        Public Property Dr() As GeoIntSptDr.Risultati
            Set(ByVal value As GeoIntSptDr.Risultati)
                ' Stores the reference as given, not a copy, so the caller and this instance
                ' share it. Nothing is accepted here, but Caratteristico05, Caratteristico95,
                ' MediaAritmetica and the XML conversion then throw NullReferenceException on
                ' that member.
                m_dr = value
            End Set
            Get
                Return m_dr
            End Get
        End Property

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro angolo d'attrito con metodo SPT.</summary>
        Public Property Fi() As GeoIntSptFi.Risultati
            Set(ByVal value As GeoIntSptFi.Risultati)
                m_fi = value
            End Set
            Get
                Return m_fi
            End Get
        End Property

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro coesione non drenata con metodo SPT.</summary>
        Public Property Su() As GeoIntSptSu.Risultati
            Set(ByVal value As GeoIntSptSu.Risultati)
                m_su = value
            End Set
            Get
                Return m_su
            End Get
        End Property

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro velocita' onde S.</summary>
        Public Property Vs() As GeoIntSptVs.Risultati
            Set(ByVal value As GeoIntSptVs.Risultati)
                m_vs = value
            End Set
            Get
                Return m_vs
            End Get
        End Property

        ''' <summary>Valore caratteristico minore (prudenziale).</summary>
        Public Function Caratteristico05(ByVal par As Geo.Parametro, _
          ByVal msv As GeoInterpretazione.MetodoSceltaValore) As Double
            ' Any parameter other than the four returns 0, which cannot be told apart from a
            ' computed value of 0. msv is passed through unchanged.
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_dr.Caratteristico05(msv)
                Case Geo.Parametro.Fi
                    Return m_fi.Caratteristico05(msv)
                Case Geo.Parametro.Su
                    Return m_su.Caratteristico05(msv)
                Case Geo.Parametro.Vs
                    Return m_vs.Caratteristico05(msv)
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>Valore caratteristico maggiore (prudenziale).</summary>
        Public Function Caratteristico95(ByVal par As Geo.Parametro, _
          ByVal msv As GeoInterpretazione.MetodoSceltaValore) As Double
            ' Returns 0 for a parameter outside the four, as in Caratteristico05.
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_dr.Caratteristico95(msv)
                Case Geo.Parametro.Fi
                    Return m_fi.Caratteristico95(msv)
                Case Geo.Parametro.Su
                    Return m_su.Caratteristico95(msv)
                Case Geo.Parametro.Vs
                    Return m_vs.Caratteristico95(msv)
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>Valor medio dei risultati.</summary>
        Public Function MediaAritmetica(ByVal par As Geo.Parametro, _
          ByVal msv As GeoInterpretazione.MetodoSceltaValore) As Double
            ' Returns 0 for a parameter outside the four, as in Caratteristico05.
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_dr.MediaAritmetica(msv)
                Case Geo.Parametro.Fi
                    Return m_fi.MediaAritmetica(msv)
                Case Geo.Parametro.Su
                    Return m_su.MediaAritmetica(msv)
                Case Geo.Parametro.Vs
                    Return m_vs.MediaAritmetica(msv)
                Case Else
                    Return 0
            End Select
        End Function

#Region "Implementazione di ICloneable"

        ''' <summary>Crea una nuova istanza di GeoIntInsMetodi.RisultatiSpt,
        ''' che e' un clone di questa istanza.</summary>
        Private Function ICloneableClone() As Object Implements ICloneable.Clone
            ' Delegates to the typed Clone, so both entry points return the same kind of copy.
            Return Me.Clone
        End Function

        ''' <summary>Crea una nuova istanza di GeoIntInsMetodi.RisultatiSpt,
        ''' che e' un clone di questa istanza.</summary>
        Public Shadows Function Clone() As RisultatiSpt
            ' Goes through the copy constructor, so the clone gets new result objects rather
            ' than shared ones.
            Return New RisultatiSpt(Me)
        End Function

#End Region

#Region "Sovraccarichi da Object"

        Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is RisultatiSpt) Then
                Return False
            End If
            Dim o As RisultatiSpt = DirectCast(obj, RisultatiSpt)
            ' Object.Equals counts two Nothing members as equal and otherwise uses the
            ' member's own Equals.
            If Not Object.Equals(m_dr, o.m_dr) Then Return False
            If Not Object.Equals(m_fi, o.m_fi) Then Return False
            If Not Object.Equals(m_su, o.m_su) Then Return False
            If Not Object.Equals(m_vs, o.m_vs) Then Return False
            Return True
        End Function

        Overloads Shared Operator =( _
          ByVal a As RisultatiSpt, ByVal b As RisultatiSpt) As Boolean
            ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
            ' False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Overloads Shared Operator <>( _
          ByVal a As RisultatiSpt, ByVal b As RisultatiSpt) As Boolean
            Return Not (a = b)
        End Operator

#End Region

#Region "IXmlConvertibile"

        ''' <summary>Converte l'istanza in xml.</summary>
        Public Sub ConvertiInXml( _
          ByVal wrt As System.Xml.XmlWriter, _
          ByVal ns_uri As String) _
          Implements IXmlConvertibile.ConvertiInXml
            ' The children are written in the order dr, fi, su, vs, which ConvertiDaXml reads
            ' back by position.
            wrt.WriteStartElement("GeoIntInsMetodi.RisultatiSpt", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            m_dr.ConvertiInXml(wrt, ns_uri)
            m_fi.ConvertiInXml(wrt, ns_uri)
            m_su.ConvertiInXml(wrt, ns_uri)
            m_vs.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub

        ''' <summary>Converte l'istanza da xml.</summary>
        Public Sub ConvertiDaXml( _
          ByVal rdr As System.Xml.XmlReader, _
          ByVal ns_uri As String) _
          Implements IXmlConvertibile.ConvertiDaXml
            ' The element is matched on LocalName only; its namespace is not compared.
            If rdr.NodeType = XmlNodeType.Element AndAlso _
              rdr.LocalName = "GeoIntInsMetodi.RisultatiSpt" Then
            Else
                Throw New ErrXmlConvNomeElementoException(
                  "GeoIntInsMetodi.RisultatiSpt", rdr.LocalName)
            End If
            ' Only the first attribute is examined. If "versione" is not first, the element is
            ' rejected as lacking it.
            If rdr.MoveToFirstAttribute AndAlso _
              rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then
                    Throw New ErrXmlConvVersioneException(
                      "GeoIntInsMetodi.RisultatiSpt", rdr.Value)
                End If
            Else
                Throw New ErrXmlConvAttributoMancanteException(
                  "GeoIntInsMetodi.RisultatiSpt", "versione")
            End If
            ' Returns to the element so that the depth below is the element's, not its
            ' attribute's, which sits one level deeper.
            rdr.MoveToElement()
            Dim el_depth As Integer = rdr.Depth
            rdr.Read()
            ' A self-closing or childless element ends here and leaves all four results
            ' unchanged.
            If rdr.Depth <= el_depth Then
                Return
            End If
            ' Skips non-element nodes. Reaching the closing tag returns early and leaves the
            ' later results as they were.
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            ' Results are assigned by position: the first child element goes to dr, then fi,
            ' su and vs, whatever their names.
            m_dr.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            m_fi.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            m_su.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            m_vs.ConvertiDaXml(rdr, ns_uri)
            ' Reached only after all four children; the early returns skip it.
            XmlConv.XmlEsciDaElemento(rdr, el_depth)
        End Sub

        ''' <summary>Restituisce il nome dell'elemento xml che
        ''' rappresenta l'istanza.</summary>
        Overloads Shared Function NomeElementoXml( _
          ByVal ns_prefix As String) As String
            ' Nothing or an empty prefix gives the bare name. Otherwise the result is
            ' "prefix:name", so "g" gives "g:GeoIntInsMetodi.RisultatiSpt".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "GeoIntInsMetodi.RisultatiSpt"
            Else
                Return ns_prefix & ":GeoIntInsMetodi.RisultatiSpt"
            End If
        End Function

#End Region

    End Class

    ''' <summary>Contiene i risultati dell'interpretazione geotecnica
    ''' per tutte le coppie parametro/metodo di una prova CPT.</summary>
    <Serializable()> _
    Public NotInheritable Class RisultatiCpt
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' densita' relativa con metodo CPT.</summary>
        Private m_dr As GeoIntCptDr.Risultati = New GeoIntCptDr.Risultati

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' angolo d'attrito con metodo CPT.</summary>
        Private m_fi As GeoIntCptFi.Risultati = New GeoIntCptFi.Risultati

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' coesione non drenata con metodo CPT.</summary>
        Private m_su As GeoIntCptSu.Risultati = New GeoIntCptSu.Risultati

        ''' <summary>Risultati dell'interpretazione geotecnica del parametro
        ''' velocita' onde S con metodo CPT.</summary>
        Private m_vs As GeoIntCptVs.Risultati = New GeoIntCptVs.Risultati

        ''' <summary>Costruttore.</summary>
        Public Sub New()
        End Sub

        ''' <summary>Costruttore.</summary>
        Public Sub New(ByVal o As RisultatiCpt)
            ' Builds new result objects from those of o, so the copy shares no field reference
            ' with o. o must not be Nothing.
            m_dr = New GeoIntCptDr.Risultati(o.m_dr)
            m_fi = New GeoIntCptFi.Risultati(o.m_fi)
            m_su = New GeoIntCptSu.Risultati(o.m_su)
            m_vs = New GeoIntCptVs.Risultati(o.m_vs)
        End Sub

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro densita' relativa con metodo CPT.</summary>
        Public Property Dr() As GeoIntCptDr.Risultati
            Set(ByVal value As GeoIntCptDr.Risultati)
                ' Stores the reference as given, shared with the caller. A Nothing value makes
                ' the statistic methods and the XML conversion throw.
                m_dr = value
            End Set
            Get
                Return m_dr
            End Get
        End Property

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro angolo d'attrito con metodo CPT.</summary>
        Public Property Fi() As GeoIntCptFi.Risultati
            Set(ByVal value As GeoIntCptFi.Risultati)
                m_fi = value
            End Set
            Get
                Return m_fi
            End Get
        End Property

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro coesione non drenata con metodo CPT.</summary>
        Public Property Su() As GeoIntCptSu.Risultati
            Set(ByVal value As GeoIntCptSu.Risultati)
                m_su = value
            End Set
            Get
                Return m_su
            End Get
        End Property

        ''' <summary>Risultati dell'interpretazione geotecnica per il
        ''' parametro velocita' onde S.</summary>
        Public Property Vs() As GeoIntCptVs.Risultati
            Set(ByVal value As GeoIntCptVs.Risultati)
                m_vs = value
            End Set
            Get
                Return m_vs
            End Get
        End Property

        ''' <summary>Valore caratteristico minore (prudenziale).</summary>
        Public Function Caratteristico05(ByVal par As Geo.Parametro, _
          ByVal msv As GeoInterpretazione.MetodoSceltaValore) As Double
            ' Any parameter other than the four returns 0, which cannot be told apart from a
            ' computed value of 0.
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_dr.Caratteristico05(msv)
                Case Geo.Parametro.Fi
                    Return m_fi.Caratteristico05(msv)
                Case Geo.Parametro.Su
                    Return m_su.Caratteristico05(msv)
                Case Geo.Parametro.Vs
                    Return m_vs.Caratteristico05(msv)
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>Valore caratteristico maggiore (prudenziale).</summary>
        Public Function Caratteristico95(ByVal par As Geo.Parametro, _
          ByVal msv As GeoInterpretazione.MetodoSceltaValore) As Double
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_dr.Caratteristico95(msv)
                Case Geo.Parametro.Fi
                    Return m_fi.Caratteristico95(msv)
                Case Geo.Parametro.Su
                    Return m_su.Caratteristico95(msv)
                Case Geo.Parametro.Vs
                    Return m_vs.Caratteristico95(msv)
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>Valor medio dei risultati.</summary>
        Public Function MediaAritmetica(ByVal par As Geo.Parametro, _
          ByVal msv As GeoInterpretazione.MetodoSceltaValore) As Double
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_dr.MediaAritmetica(msv)
                Case Geo.Parametro.Fi
                    Return m_fi.MediaAritmetica(msv)
                Case Geo.Parametro.Su
                    Return m_su.MediaAritmetica(msv)
                Case Geo.Parametro.Vs
                    Return m_vs.MediaAritmetica(msv)
                Case Else
                    Return 0
            End Select
        End Function

#Region "Implementazione di ICloneable"

        ''' <summary>Crea una nuova istanza di GeoIntInsMetodi.RisultatiCpt,
        ''' che e' un clone di questa istanza.</summary>
        Private Function ICloneableClone() As Object Implements ICloneable.Clone
            Return Me.Clone
        End Function

        ''' <summary>Crea una nuova istanza di GeoIntInsMetodi.RisultatiCpt,
        ''' che e' un clone di questa istanza.</summary>
        Public Shadows Function Clone() As RisultatiCpt
            ' Goes through the copy constructor, so the clone gets new result objects.
            Return New RisultatiCpt(Me)
        End Function

#End Region

#Region "Sovraccarichi da Object"

        Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is RisultatiCpt) Then
                Return False
            End If
            Dim o As RisultatiCpt = DirectCast(obj, RisultatiCpt)
            ' Two Nothing members count as equal; otherwise the member's own Equals decides.
            If Not Object.Equals(m_dr, o.m_dr) Then Return False
            If Not Object.Equals(m_fi, o.m_fi) Then Return False
            If Not Object.Equals(m_su, o.m_su) Then Return False
            If Not Object.Equals(m_vs, o.m_vs) Then Return False
            Return True
        End Function

        Overloads Shared Operator =( _
          ByVal a As RisultatiCpt, ByVal b As RisultatiCpt) As Boolean
            ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
            ' False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Overloads Shared Operator <>( _
          ByVal a As RisultatiCpt, ByVal b As RisultatiCpt) As Boolean
            Return Not (a = b)
        End Operator

#End Region

#Region "IXmlConvertibile"

        ''' <summary>Converte l'istanza in xml.</summary>
        Public Sub ConvertiInXml( _
          ByVal wrt As System.Xml.XmlWriter, _
          ByVal ns_uri As String) _
          Implements IXmlConvertibile.ConvertiInXml
            ' The children are written in the order dr, fi, su, vs, which ConvertiDaXml reads
            ' back by position.
            wrt.WriteStartElement("GeoIntInsMetodi.RisultatiCpt", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            m_dr.ConvertiInXml(wrt, ns_uri)
            m_fi.ConvertiInXml(wrt, ns_uri)
            m_su.ConvertiInXml(wrt, ns_uri)
            m_vs.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub

        ''' <summary>Converte l'istanza da xml.</summary>
        Public Sub ConvertiDaXml( _
          ByVal rdr As System.Xml.XmlReader, _
          ByVal ns_uri As String) _
          Implements IXmlConvertibile.ConvertiDaXml
            ' The element is matched on LocalName only; its namespace is not compared.
            If rdr.NodeType = XmlNodeType.Element AndAlso _
              rdr.LocalName = "GeoIntInsMetodi.RisultatiCpt" Then
            Else
                Throw New ErrXmlConvNomeElementoException(
                  "GeoIntInsMetodi.RisultatiCpt", rdr.LocalName)
            End If
            ' Only the first attribute is examined for the version.
            If rdr.MoveToFirstAttribute AndAlso _
              rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then
                    Throw New ErrXmlConvVersioneException(
                      "GeoIntInsMetodi.RisultatiCpt", rdr.Value)
                End If
            Else
                Throw New ErrXmlConvAttributoMancanteException(
                  "GeoIntInsMetodi.RisultatiCpt", "versione")
            End If
            ' Returns to the element so that the recorded depth is the element's own.
            rdr.MoveToElement()
            Dim el_depth As Integer = rdr.Depth
            rdr.Read()
            ' A self-closing or childless element ends here and leaves all four results
            ' unchanged.
            If rdr.Depth <= el_depth Then
                Return
            End If
            ' Reaching the closing tag before the next child returns early and leaves the
            ' later results unchanged.
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            ' Results are assigned by position, not by element name.
            m_dr.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            m_fi.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            m_su.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= el_depth Then Return
            Loop
            m_vs.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, el_depth)
        End Sub

        ''' <summary>Restituisce il nome dell'elemento xml che
        ''' rappresenta l'istanza.</summary>
        Overloads Shared Function NomeElementoXml( _
          ByVal ns_prefix As String) As String
            ' Nothing or an empty prefix gives the bare name. Otherwise the result is
            ' "prefix:name", so "g" gives "g:GeoIntInsMetodi.RisultatiCpt".
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "GeoIntInsMetodi.RisultatiCpt"
            Else
                Return ns_prefix & ":GeoIntInsMetodi.RisultatiCpt"
            End If
        End Function

#End Region

    End Class

#End Region

    ''' <summary>Flag che indica se il metodo SPT per il parametro
    ''' densita' relativa e' attivo durante l'interpretazione.</summary>
    Private m_spt_dr_a As Boolean = True

    ''' <summary>Scelta dei metodi della densita' relativa con substrato
    ''' SPT.</summary>
    Private m_spt_dr As New GeoIntSptDr

    ''' <summary>Flag che indica se il metodo CPT per il parametro
    ''' densita' relativa e' attivo durante l'interpretazione.</summary>
    Private m_cpt_dr_a As Boolean = True

    ''' <summary>Scelta dei metodi della densita' relativa con substrato
    ''' cpt.</summary>
    Private m_cpt_dr As New GeoIntCptDr

    ''' <summary>Flag che indica se il metodo SPT per il parametro
    ''' angolo d'attrito e' attivo durante l'interpretazione.</summary>
    Private m_spt_fi_a As Boolean = True

    ''' <summary>Scelta dei metodi dell'angolo d'attrito con substrato
    ''' sPT.</summary>
    Private m_spt_fi As New GeoIntSptFi

    ''' <summary>Flag che indica se il metodo CPT per il parametro
    ''' angolo d'attrito e' attivo durante l'interpretazione.</summary>
    Private m_cpt_fi_a As Boolean = True

    ''' <summary>Scelta dei metodi dell'angolo d'attrito con substrato
    ''' cpt.</summary>
    Private m_cpt_fi As New GeoIntCptFi

    ''' <summary>Flag che indica se il metodo SPT per il parametro
    ''' coesione non drenata e' attivo durante l'interpretazione.</summary>
    Private m_spt_su_a As Boolean = True

    ''' <summary>Scelta dei metodi della coesione non drenata a partire
    ''' da sPT.</summary>
    Private m_spt_su As New GeoIntSptSu

    ''' <summary>Flag che indica se il metodo CPT per il parametro
    ''' coesione non drenata e' attivo durante l'interpretazione.</summary>
    Private m_cpt_su_a As Boolean = True

    ''' <summary>Scelta dei metodi della coesione non drenata a partire
    ''' da cpt.</summary>
    Private m_cpt_su As New GeoIntCptSu

    ''' <summary>Flag che indica se il metodo SPT per il parametro
    ''' velocita' onde S e' attivo durante l'interpretazione.</summary>
    Private m_spt_vs_a As Boolean = True

    ''' <summary>Scelta dei metodi delle velocita' delle onde S a partire
    ''' da SPT.</summary>
    Private m_spt_vs As New GeoIntSptVs

    ''' <summary>Flag che indica se il metodo cpt per il parametro
    ''' velocita' onde S e' attivo durante l'interpretazione.</summary>
    Private m_cpt_vs_a As Boolean = True

    ''' <summary>Scelta dei metodi delle velocita' delle onde S a partire
    ''' da CPT.</summary>
    Private m_cpt_vs As New GeoIntCptVs

    ''' <summary>Costruttore.</summary>
    Public Sub New()
    End Sub

    ''' <summary>Flag che indica se il metodo sPt per il parametro
    ''' densita' relativa e' attivo durante l'interpretazione.</summary>
    Public Property IntSptDrAttivo() As Boolean
        Get
            Return m_spt_dr_a
        End Get
        Set(ByVal value As Boolean)
            m_spt_dr_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' densita' relativa con metodo di interpretazione geotecnica SPT.</summary>
    Public ReadOnly Property IntSptDr() As GeoIntSptDr
        Get
            ' Returns the live object, not a copy, so changes made through it modify this
            ' instance. The object itself cannot be replaced from outside.
            Return m_spt_dr
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo CpT per il parametro
    ''' densita' relativa e' attivo durante l'interpretazione.</summary>
    Public Property IntCptDrAttivo() As Boolean
        Get
            Return m_cpt_dr_a
        End Get
        Set(ByVal value As Boolean)
            m_cpt_dr_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' densita' relativa con metodo di interpretazione geotecnica CPT.</summary>
    Public ReadOnly Property IntCptDr() As GeoIntCptDr
        Get
            Return m_cpt_dr
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo spt per il parametro
    ''' angolo d'attrito e' attivo durante l'interpretazione.</summary>
    Public Property IntSptFiAttivo() As Boolean
        Get
            Return m_spt_fi_a
        End Get
        Set(ByVal value As Boolean)
            m_spt_fi_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' angolo d'attrito con metodo di interpretazione geotecnica spt.</summary>
    Public ReadOnly Property IntSptFi() As GeoIntSptFi
        Get
            Return m_spt_fi
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo CpT per il parametro
    ''' angolo d'attrito e' attivo durante l'interpretazione.</summary>
    Public Property IntCptFiAttivo() As Boolean
        Get
            Return m_cpt_fi_a
        End Get
        Set(ByVal value As Boolean)
            m_cpt_fi_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' angolo d'attrito con metodo di interpretazione geotecnica CPT.</summary>
    Public ReadOnly Property IntCptFi() As GeoIntCptFi
        Get
            Return m_cpt_fi
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo sPt per il parametro
    ''' coesione non drenata e' attivo durante l'interpretazione.</summary>
    Public Property IntSptSuAttivo() As Boolean
        Get
            Return m_spt_su_a
        End Get
        Set(ByVal value As Boolean)
            m_spt_su_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' coesione non drenata con metodo spt.</summary>
    Public ReadOnly Property IntSptSu() As GeoIntSptSu
        Get
            Return m_spt_su
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo Cpt per il parametro
    ''' coesione non drenata e' attivo durante l'interpretazione.</summary>
    Public Property IntCptSuAttivo() As Boolean
        Get
            Return m_cpt_su_a
        End Get
        Set(ByVal value As Boolean)
            m_cpt_su_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' coesione non drenata con metodo cpt.</summary>
    Public ReadOnly Property IntCptSu() As GeoIntCptSu
        Get
            Return m_cpt_su
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo sPt per il parametro
    ''' velocita' onde S e' attivo durante l'interpretazione.</summary>
    Public Property IntSptVsAttivo() As Boolean
        Get
            Return m_spt_vs_a
        End Get
        Set(ByVal value As Boolean)
            m_spt_vs_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' velocita' onde S con metodo spt.</summary>
    Public ReadOnly Property IntSptVs() As GeoIntSptVs
        Get
            Return m_spt_vs
        End Get
    End Property

    ''' <summary>Flag che indica se il metodo Cpt per il parametro
    ''' velocita' onde S e' attivo durante l'interpretazione.</summary>
    Public Property IntCptVsAttivo() As Boolean
        Get
            Return m_cpt_vs_a
        End Get
        Set(ByVal value As Boolean)
            m_cpt_vs_a = value
        End Set
    End Property

    ''' <summary>Scelta di come viene determinato il parametro
    ''' velocita' onde S con metodo cpt.</summary>
    Public ReadOnly Property IntCptVs() As GeoIntCptVs
        Get
            Return m_cpt_vs
        End Get
    End Property

    ''' <summary>Imposta tutti i flag su attivo o no.</summary>
    Public Sub AttivaTutti(ByVal at As Boolean)
        ' Only the eight flags change. The methods chosen inside each IntSpt and IntCpt object
        ' stay as they are.
        m_spt_dr_a = at
        m_cpt_dr_a = at
        m_spt_fi_a = at
        m_cpt_fi_a = at
        m_spt_su_a = at
        m_cpt_su_a = at
        m_spt_vs_a = at
        m_cpt_vs_a = at
    End Sub

    ''' <summary>Il nome dei metodi SPT attivi per ogni parametro.</summary>
    Public Function NomiMetodiAttiviSpt( _
      ByVal par As Geo.Parametro) As String
        ' Only the chosen methods are read; the matching Attivo flag is not consulted, so a
        ' switched-off parameter still lists its methods. No method, or a parameter outside
        ' the four, gives "Nessuno". One method gives its name with no final period. Several
        ' are joined with ", " and end with ".", so methods A, B and C give "A, B, C.".
        Select Case par
            Case Geo.Parametro.Dr
                Dim ms() As Geo.SptCorrelazioneDr = m_spt_dr.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.SptDrNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.SptDrNome(ms(i)))
                    ' The separator goes after every name but the last, which gets the period
                    ' instead. With two names the result is "A, B.".
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Geo.Parametro.Fi
                Dim ms() As Geo.SptCorrelazioneFi = m_spt_fi.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.SptFiNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.SptFiNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Geo.Parametro.Su
                Dim ms() As Geo.SptCorrelazioneSu = m_spt_su.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.SptSuNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.SptSuNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Geo.Parametro.Vs
                Dim ms() As Geo.SptCorrelazioneVs = m_spt_vs.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.SptVsNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.SptVsNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Else
                Return "Nessuno"
        End Select
    End Function

    ''' <summary>Il nome dei metodi Cpt attivi per ogni parametro.</summary>
    Public Function NomiMetodiAttiviCpt( _
      ByVal par As Geo.Parametro) As String
        ' Same rules as NomiMetodiAttiviSpt: the Attivo flags are ignored, "Nessuno" means
        ' none or unknown, a single name has no period, and several end with ".".
        Select Case par
            Case Geo.Parametro.Dr
                Dim ms() As Geo.CptCorrelazioneDr = m_cpt_dr.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.CptDrNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.CptDrNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Geo.Parametro.Fi
                Dim ms() As Geo.CptCorrelazioneFi = m_cpt_fi.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.CptFiNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.CptFiNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Geo.Parametro.Su
                Dim ms() As Geo.CptCorrelazioneSu = m_cpt_su.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.CptSuNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.CptSuNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Geo.Parametro.Vs
                Dim ms() As Geo.CptCorrelazioneVs = m_cpt_vs.ElencoMetodiAttivi
                If ms.Length <= 0 Then
                    Return "Nessuno"
                ElseIf ms.Length = 1 Then
                    Return GeoInterpretazione.CptVsNome(ms(0))
                End If
                Dim sb As New System.Text.StringBuilder
                For i As Integer = 0 To ms.Length - 1
                    sb.Append(GeoInterpretazione.CptVsNome(ms(i)))
                    If i < ms.Length - 1 Then
                        sb.Append(", ")
                    Else
                        sb.Append(".")
                    End If
                Next
                Return sb.ToString
            Case Else
                Return "Nessuno"
        End Select
    End Function

#Region "Implementazione di ICloneable"

    ''' <summary>Crea una nuova istanza di GeoIntInsMetodi, che e'
    ''' un clone di questa istanza.</summary>
    Private Function ICloneableClone() As Object Implements ICloneable.Clone
        ' Delegates to the typed Clone, so both entry points return the same kind of copy.
        Return Me.Clone
    End Function

    ''' <summary>Crea una nuova istanza di GeoIntInsMetodi, che e'
    ''' un clone di questa istanza.</summary>
    Public Shadows Function Clone() As GeoIntInsMetodi
        ' MemberwiseClone copies the eight flags. It also copies the references to the
        ' method-choice objects, which would then be shared with this instance, so each one is
        ' replaced by its own clone below.
        Dim ris As GeoIntInsMetodi = DirectCast(MemberwiseClone(), GeoIntInsMetodi)
        ris.m_spt_dr = m_spt_dr.Clone
        ris.m_cpt_dr = m_cpt_dr.Clone
        ris.m_spt_fi = m_spt_fi.Clone
        ris.m_cpt_fi = m_cpt_fi.Clone
        ris.m_spt_su = m_spt_su.Clone
        ris.m_cpt_su = m_cpt_su.Clone
        ris.m_spt_vs = m_spt_vs.Clone
        ris.m_cpt_vs = m_cpt_vs.Clone
        Return ris
    End Function

#End Region

#Region "Sovraccarichi da Object"

    Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is GeoIntInsMetodi) Then
            Return False
        End If
        Dim o As GeoIntInsMetodi = DirectCast(obj, GeoIntInsMetodi)
        ' Each flag is compared together with its method choice. Object.Equals treats two
        ' Nothing members as equal and otherwise defers to the member's own Equals.
        If m_spt_dr_a <> o.m_spt_dr_a Then Return False
        If Not Object.Equals(m_spt_dr, o.m_spt_dr) Then Return False
        If m_cpt_dr_a <> o.m_cpt_dr_a Then Return False
        If Not Object.Equals(m_cpt_dr, o.m_cpt_dr) Then Return False
        If m_spt_fi_a <> o.m_spt_fi_a Then Return False
        If Not Object.Equals(m_spt_fi, o.m_spt_fi) Then Return False
        If m_cpt_fi_a <> o.m_cpt_fi_a Then Return False
        If Not Object.Equals(m_cpt_fi, o.m_cpt_fi) Then Return False
        If m_spt_su_a <> o.m_spt_su_a Then Return False
        If Not Object.Equals(m_spt_su, o.m_spt_su) Then Return False
        If m_cpt_su_a <> o.m_cpt_su_a Then Return False
        If Not Object.Equals(m_cpt_su, o.m_cpt_su) Then Return False
        If m_spt_vs_a <> o.m_spt_vs_a Then Return False
        If Not Object.Equals(m_spt_vs, o.m_spt_vs) Then Return False
        If m_cpt_vs_a <> o.m_cpt_vs_a Then Return False
        If Not Object.Equals(m_cpt_vs, o.m_cpt_vs) Then Return False
        Return True
    End Function

    Overloads Shared Operator =( _
      ByVal a As GeoIntInsMetodi, ByVal b As GeoIntInsMetodi) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Overloads Shared Operator <>( _
      ByVal a As GeoIntInsMetodi, ByVal b As GeoIntInsMetodi) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region "IXmlConvertibile"

    ''' <summary>Converte l'istanza in xml.</summary>
    Public Sub ConvertiInXml( _
      ByVal wrt As System.Xml.XmlWriter, _
      ByVal ns_uri As String) _
      Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoIntInsMetodi", ns_uri)
        ' "versione" must be the first attribute written because ConvertiDaXml checks only the
        ' first attribute. If "1.0" changes here, the reader check must change too, or files
        ' written here are rejected.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' XmlConvert.ToString writes "true" or "false", which XmlConvert.ToBoolean reads back.
        wrt.WriteAttributeString("spt_dr_a", ns_uri, _
          XmlConvert.ToString(m_spt_dr_a))
        wrt.WriteAttributeString("cpt_dr_a", ns_uri, _
          XmlConvert.ToString(m_cpt_dr_a))
        wrt.WriteAttributeString("spt_fi_a", ns_uri, _
          XmlConvert.ToString(m_spt_fi_a))
        wrt.WriteAttributeString("cpt_fi_a", ns_uri, _
          XmlConvert.ToString(m_cpt_fi_a))
        wrt.WriteAttributeString("spt_su_a", ns_uri, _
          XmlConvert.ToString(m_spt_su_a))
        wrt.WriteAttributeString("cpt_su_a", ns_uri, _
          XmlConvert.ToString(m_cpt_su_a))
        wrt.WriteAttributeString("spt_vs_a", ns_uri, _
          XmlConvert.ToString(m_spt_vs_a))
        wrt.WriteAttributeString("cpt_vs_a", ns_uri, _
          XmlConvert.ToString(m_cpt_vs_a))
        ' The write order of the children is the read order in ConvertiDaXml, and the two
        ' lists must change together.
        m_spt_dr.ConvertiInXml(wrt, ns_uri)
        m_cpt_dr.ConvertiInXml(wrt, ns_uri)
        m_spt_fi.ConvertiInXml(wrt, ns_uri)
        m_cpt_fi.ConvertiInXml(wrt, ns_uri)
        m_spt_su.ConvertiInXml(wrt, ns_uri)
        m_cpt_su.ConvertiInXml(wrt, ns_uri)
        m_spt_vs.ConvertiInXml(wrt, ns_uri)
        m_cpt_vs.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    ''' <summary>Converte l'istanza da xml.</summary>
    Public Sub ConvertiDaXml( _
      ByVal rdr As System.Xml.XmlReader, _
      ByVal ns_uri As String) _
      Implements IXmlConvertibile.ConvertiDaXml
        ' The element is matched on LocalName only; its namespace is not compared.
        If rdr.NodeType = XmlNodeType.Element AndAlso _
          rdr.LocalName = "GeoIntInsMetodi" Then
        Else
            Throw New ErrXmlConvNomeElementoException( _
              "GeoIntInsMetodi", rdr.LocalName)
        End If
        ' Only the first attribute is checked for the version, so "versione" must come first,
        ' as ConvertiInXml writes it. If it is present but not first, the element is rejected
        ' as if it lacked the attribute.
        If rdr.MoveToFirstAttribute AndAlso _
          rdr.LocalName = "versione" Then
            ' Only the exact string "1.0" is accepted. Any other value, including "1" or
            ' "1.00", raises the version exception.
            If rdr.Value = "1.0" Then
            Else
                Throw New ErrXmlConvVersioneException( _
                  "GeoIntInsMetodi", rdr.Value)
            End If
        Else
            Throw New ErrXmlConvAttributoMancanteException( _
              "GeoIntInsMetodi", "versione")
        End If
        ' Scanning starts from the attribute after "versione", so the flags may come in any
        ' order. A flag missing from the element keeps its current value, which is True on a
        ' new instance. XmlConvert.ToBoolean accepts "true", "false", "1" and "0" and throws
        ' FormatException on anything else.
        Do While rdr.MoveToNextAttribute
            ' Attributes are matched on LocalName only, so their namespace is not checked even
            ' though ConvertiInXml writes them under ns_uri.
            Select Case rdr.LocalName
                Case "spt_dr_a"
                    m_spt_dr_a = XmlConvert.ToBoolean(rdr.Value)
                Case "cpt_dr_a"
                    m_cpt_dr_a = XmlConvert.ToBoolean(rdr.Value)
                Case "spt_fi_a"
                    m_spt_fi_a = XmlConvert.ToBoolean(rdr.Value)
                Case "cpt_fi_a"
                    m_cpt_fi_a = XmlConvert.ToBoolean(rdr.Value)
                Case "spt_su_a"
                    m_spt_su_a = XmlConvert.ToBoolean(rdr.Value)
                Case "cpt_su_a"
                    m_cpt_su_a = XmlConvert.ToBoolean(rdr.Value)
                Case "spt_vs_a"
                    m_spt_vs_a = XmlConvert.ToBoolean(rdr.Value)
                Case "cpt_vs_a"
                    m_cpt_vs_a = XmlConvert.ToBoolean(rdr.Value)
                Case Else
                    ' ignora eventuali attributi non previsti
                    ' in modo da consentire in futuro di
                    ' aggiungere eventuali attributi
                    ' in modo retro compatibile.
            End Select
        Loop
        ' The depth must be taken on the element, not on an attribute. An attribute node
        ' reports one level deeper, and the depth checks below would then stop at the first
        ' child.
        rdr.MoveToElement()
        Dim el_depth As Integer = rdr.Depth
        ' Read moves to the first child. If the depth is not greater, the element was
        ' self-closing or had no child nodes. The method then returns with every method-choice
        ' object unchanged.
        rdr.Read()
        If rdr.Depth <= el_depth Then
            Return
        End If
        ' Skips whitespace, comments and text between children. Reaching the closing tag ends
        ' the read early and leaves the remaining members as they were. A list cut short is
        ' therefore accepted, not rejected.
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        ' Children are read by position, not by name. The order must be exactly the one
        ' written by ConvertiInXml: SPT then CPT, for Dr, Fi, Su and Vs in turn. Reordering
        ' one side alone hands an element to the wrong reader.
        m_spt_dr.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_cpt_dr.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_spt_fi.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_cpt_fi.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_spt_su.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_cpt_su.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_spt_vs.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= el_depth Then Return
        Loop
        m_cpt_vs.ConvertiDaXml(rdr, ns_uri)
        ' Reached only when all eight children were found. The early returns above leave the
        ' reader on the closing tag, or on the node after an empty element, without this call.
        XmlConv.XmlEsciDaElemento(rdr, el_depth)
    End Sub

    ''' <summary>Restituisce il nome dell'elemento xml che
    ''' rappresenta l'istanza.</summary>
    Overloads Shared Function NomeElementoXml( _
      ByVal ns_prefix As String) As String
        ' Nothing or an empty prefix gives the bare name. Otherwise the result is
        ' "prefix:name", so "g" gives "g:GeoIntInsMetodi".
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoIntInsMetodi"
        Else
            Return ns_prefix & ":GeoIntInsMetodi"
        End If
    End Function

#End Region

End Class
