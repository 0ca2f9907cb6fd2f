''' <summary>
''' Classe per conservare i risultati di una modellazione di carichi e resistenze su un terreno
''' </summary>
<Serializable()> _
Public NotInheritable Class ModCarTerRisultati
    Inherits ModRisultati

    ''' <summary>
    ''' Linked data and options. They are exposed both through Dati/Opzioni and through the
    ''' DatiCollegati/OpzioniCollegate overrides. They are not serialized, not compared in Equals,
    ''' and set to Nothing in a clone.
    ''' </summary>
    Private m_d As ModCarTerDati
    Private m_o As ModCarTerOpzioni
    Private m_gds As GeoDatiSondaggio
    ''' <summary>
    ''' Counts of layers, SPT tests and CPT tests. m_nstr is also the stride used to turn a (layer,
    ''' test) pair into a position in the flat lists.
    ''' </summary>
    Private m_nstr, m_nspt, m_ncpt As Integer
    ''' <summary>
    ''' Flat list of SPT results: all layers of test 0, then all layers of test 1, and so on. The
    ''' position is m_nstr * ispt + istr; with 3 layers, layer 2 of test 1 sits at 3 * 1 + 2 = 5.
    ''' </summary>
    Private m_ris As List(Of GeoIntInsMetodi.RisultatiSpt)
    ''' <summary>
    ''' Flat list of CPT results with the same layout, indexed by m_nstr * icpt + istr.
    ''' </summary>
    Private m_ric As List(Of GeoIntInsMetodi.RisultatiCpt)


    ''' <summary>
    ''' Starts with zero counts and empty lists, so IntSpt and IntCpt can only be used after Imposta
    ''' (or an XML read) has filled the lists.
    ''' </summary>
    Friend Sub New(ByVal d As ModCarTerDati, ByVal o As ModCarTerOpzioni)
        MyBase.New()

        m_d = d
        m_o = o
        m_gds = New GeoDatiSondaggio
        m_nstr = 0
        m_nspt = 0
        m_ncpt = 0
        m_ris = New List(Of GeoIntInsMetodi.RisultatiSpt)
        m_ric = New List(Of GeoIntInsMetodi.RisultatiCpt)
    End Sub

    ''' Dati disponibili per la derivata
    Friend Property Dati() As ModCarTerDati
        Get
            Return m_d
        End Get
        Set(ByVal value As ModCarTerDati)
            m_d = value
        End Set
    End Property

    ''' Opzioni disponibili per la derivata
    Friend Property Opzioni() As ModCarTerOpzioni
        Get
            Return m_o
        End Get
        Set(ByVal value As ModCarTerOpzioni)
            m_o = value
        End Set
    End Property

    Friend Property DatiSondaggio() As GeoDatiSondaggio
        Get
            Return m_gds
        End Get
        Set(ByVal value As GeoDatiSondaggio)
            m_gds = value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so a results object can be indexed as r(istr, ispt). Only the combined
    ''' index is checked, by the List. The layer index must stay below the layer count, or the call
    ''' reaches a slot belonging to a neighbouring test. Example: with 4 layers, (1, 2) maps to 9.
    ''' </summary>
    Default Friend Property IntSpt(ByVal istr As Integer, ByVal ispt As Integer) As GeoIntInsMetodi.RisultatiSpt
        Get
            Return m_ris(m_nstr * ispt + istr)
        End Get
        Set(ByVal value As GeoIntInsMetodi.RisultatiSpt)
            m_ris(m_nstr * ispt + istr) = value
        End Set
    End Property

    ''' <summary>
    ''' Same mapping as IntSpt, over the CPT list. With 4 layers, layer 3 of CPT test 1 is at 4 * 1
    ''' + 3 = 7.
    ''' </summary>
    Friend Property IntCpt(ByVal istr As Integer, ByVal icpt As Integer) As GeoIntInsMetodi.RisultatiCpt
        Get
            Return m_ric(m_nstr * icpt + istr)
        End Get
        Set(ByVal value As GeoIntInsMetodi.RisultatiCpt)
            m_ric(m_nstr * icpt + istr) = value
        End Set
    End Property

    ''' <summary>
    ''' Predispone la matrice dei risultati
    ''' </summary>
    ''' <param name="nstr">Numero di strati</param>
    ''' <param name="nspt">Numero di prove spt</param>
    ''' <param name="ncpt">Numero di prove penetrometriche</param>
    Friend Sub Imposta(ByVal nstr As Integer, ByVal nspt As Integer, ByVal ncpt As Integer)

        ' These counts fix the stride used by the indexers, so they are stored before the lists
        ' are rebuilt.
        m_nstr = nstr
        m_nspt = nspt
        m_ncpt = ncpt

        ' Previous results are discarded. Each slot is filled with a fresh default object, so the
        ' indexers return an object rather than Nothing. Setting Capacity first avoids regrowth.
        ' With 3 layers and 2 SPT tests, 6 entries are created. A zero count leaves the list
        ' empty, and a negative product makes the Capacity setter throw.
        m_ris.Clear()
        m_ris.Capacity = nstr * nspt
        For i As Integer = 0 To nstr * nspt - 1
            m_ris.Add(New GeoIntInsMetodi.RisultatiSpt)
        Next

        ' Same rebuild for the CPT list. With 3 layers and 0 CPT tests, the loop runs to -1 and
        ' adds nothing.
        m_ric.Clear()
        m_ric.Capacity = nstr * ncpt
        For i As Integer = 0 To nstr * ncpt - 1
            m_ric.Add(New GeoIntInsMetodi.RisultatiCpt)
        Next

    End Sub

    ''' Restituisce il nome dell'elemento XML che contiene le informazioni della classe
    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A Nothing or empty prefix gives the bare name; otherwise the result is
        ' prefix:ModCarTerRisultati.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModCarTerRisultati"
        Else
            Return ns_prefix & ":" & "ModCarTerRisultati"
        End If
    End Function

    ''' <summary>
    ''' The base class reaches the linked data and options through these two overrides.
    ''' </summary>
    Protected Overrides ReadOnly Property DatiCollegati() As ModDati
        Get
            Return m_d
        End Get
    End Property

    Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    Public Overrides Function Clone() As ModRisultati

        ' MemberwiseClone copies the counts and the references. The reference fields are then
        ' replaced with new objects built from the original's, so editing the clone's survey data
        ' or result lists leaves the source untouched.
        Dim my_clone As ModCarTerRisultati = MyBase.MemberwiseClone()

        my_clone.m_gds = New GeoDatiSondaggio(m_gds)

        my_clone.m_ris = New List(Of GeoIntInsMetodi.RisultatiSpt)(m_ris.Count)
        For i As Integer = 0 To m_ris.Count - 1
            my_clone.m_ris.Add(m_ris(i).Clone)
        Next

        my_clone.m_ric = New List(Of GeoIntInsMetodi.RisultatiCpt)(m_ric.Count)
        For i As Integer = 0 To m_ric.Count - 1
            my_clone.m_ric.Add(m_ric(i).Clone)
        Next

        ' The clone is detached from its data and options; Dati and Opzioni must be set again
        ' before anything relies on them.
        my_clone.m_d = Nothing
        my_clone.m_o = Nothing

        Return my_clone

    End Function

    ''' Scrive il contenuto della derivata in formato XML.
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        ' Layout: the attributes versione, nstr, nspt, ncpt, nrs, nrc, then the base fields, the
        ' survey data, nrs SPT elements and nrc CPT elements. ConvertiDerivataDaXml expects
        ' exactly this order.
        wrt.WriteStartElement("ModCarTerRisultati", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nstr", ns_uri, Xml.XmlConvert.ToString(m_nstr))
        wrt.WriteAttributeString("nspt", ns_uri, Xml.XmlConvert.ToString(m_nspt))
        wrt.WriteAttributeString("ncpt", ns_uri, Xml.XmlConvert.ToString(m_ncpt))
        ' nrs and nrc are the real list lengths. The reader uses them to know how many result
        ' elements follow, independently of the stored counts.
        wrt.WriteAttributeString("nrs", ns_uri, Xml.XmlConvert.ToString(m_ris.Count))
        wrt.WriteAttributeString("nrc", ns_uri, Xml.XmlConvert.ToString(m_ric.Count))

        c.ConvertiInXml(wrt, ns_uri)

        m_gds.ConvertiInXml(wrt, ns_uri)
        For i As Integer = 0 To m_ris.Count - 1
            m_ris(i).ConvertiInXml(wrt, ns_uri)
        Next
        For i As Integer = 0 To m_ric.Count - 1
            m_ric(i).ConvertiInXml(wrt, ns_uri)
        Next

        wrt.WriteEndElement()

    End Sub

    ''' Legge il contenuto della derivata da file XML. Il reader è posizionato
    ''' sul tag iniziale dell'elemento da leggere.
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        Dim depth As Integer

        ' The reader must be positioned on the start tag of this element, not on a child or an
        ' attribute.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModCarTerRisultati" Then
            Throw New ErrXmlConvNomeElementoException("ModCarTerRisultati", rdr.LocalName)
        End If

        ' Attributes are checked by position. Each must be the next one in the order versione,
        ' nstr, nspt, ncpt, nrs, nrc, so a reordered attribute is reported as missing. Only
        ' version 1.0 is accepted.
        If (Not rdr.MoveToFirstAttribute()) OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModCarTerRisultati", "versione")
        Else
            If rdr.Value <> "1.0" Then
                Throw New ErrXmlConvVersioneException("ModCarTerRisultati", rdr.Value)
            End If
            If (Not rdr.MoveToNextAttribute()) OrElse rdr.LocalName <> "nstr" Then
                Throw New ErrXmlConvAttributoMancanteException("ModCarTerRisultati", "nstr")
            Else
                ' The counts are assigned as they are parsed, so a later failure leaves some
                ' counts already changed.
                m_nstr = Xml.XmlConvert.ToInt32(rdr.Value)
                If (Not rdr.MoveToNextAttribute()) OrElse rdr.LocalName <> "nspt" Then
                    Throw New ErrXmlConvAttributoMancanteException("ModCarTerRisultati", "nspt")
                Else
                    m_nspt = Xml.XmlConvert.ToInt32(rdr.Value)
                    If (Not rdr.MoveToNextAttribute()) OrElse rdr.LocalName <> "ncpt" Then
                        Throw New ErrXmlConvAttributoMancanteException("ModCarTerRisultati", "ncpt")
                    Else
                        m_ncpt = Xml.XmlConvert.ToInt32(rdr.Value)
                        If (Not rdr.MoveToNextAttribute()) OrElse rdr.LocalName <> "nrs" Then
                            Throw New ErrXmlConvAttributoMancanteException("ModCarTerRisultati", "nrs")
                        Else
                            Dim nrs As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
                            If (Not rdr.MoveToNextAttribute()) OrElse rdr.LocalName <> "nrc" Then
                                Throw New ErrXmlConvAttributoMancanteException("ModCarTerRisultati", "nrc")
                            Else
                                Dim nrc As Integer = Xml.XmlConvert.ToInt32(rdr.Value)

                                ' Moves back from the attributes to the element, so Depth is the
                                ' element's own depth. If the next node is not deeper, the element
                                ' has no content; the method returns and the lists keep their
                                ' previous contents.
                                rdr.MoveToElement()
                                ' Imposto la profondità attuale
                                depth = rdr.Depth
                                rdr.Read()
                                ' Verifico di essere scesi di livello
                                If rdr.Depth <= depth Then
                                    Exit Sub
                                End If

                                ' Non-element nodes such as whitespace are skipped. The first
                                ' child element found is read as the base fields, and everything
                                ' else is read in the same pass. Exit Do then ends the loop, so
                                ' the body runs at most once.
                                Do
                                    If rdr.NodeType = Xml.XmlNodeType.Element Then

                                        c.ConvertiDaXml(rdr, ns_uri)

                                        ' Cerco il primo elemento
                                        While rdr.NodeType <> Xml.XmlNodeType.Element
                                            rdr.Read()
                                            If rdr.Depth <= depth Then
                                                Exit Sub
                                            End If
                                        End While

                                        m_gds.ConvertiDaXml(rdr, ns_uri)

                                        ' The lists are rebuilt from nrs and nrc, not from nstr *
                                        ' nspt. The indexers are only consistent if the file's
                                        ' lengths match those products.
                                        m_ris.Clear()
                                        m_ris.Capacity = nrs
                                        For i As Integer = 0 To nrs - 1

                                            While rdr.NodeType <> Xml.XmlNodeType.Element
                                                rdr.Read()
                                                If rdr.Depth <= depth Then
                                                    Exit Sub
                                                End If
                                            End While

                                            Dim rs As New GeoIntInsMetodi.RisultatiSpt
                                            rs.ConvertiDaXml(rdr, ns_uri)
                                            m_ris.Add(rs)

                                        Next

                                        m_ric.Clear()
                                        m_ric.Capacity = nrc
                                        For i As Integer = 0 To nrc - 1

                                            ' Same skip-and-stop rule as the SPT loop: running out
                                            ' of child elements ends the read, with fewer CPT
                                            ' results than nrc.
                                            While rdr.NodeType <> Xml.XmlNodeType.Element
                                                rdr.Read()
                                                If rdr.Depth <= depth Then
                                                    Exit Sub
                                                End If
                                            End While

                                            Dim rc As New GeoIntInsMetodi.RisultatiCpt
                                            rc.ConvertiDaXml(rdr, ns_uri)
                                            m_ric.Add(rc)

                                        Next

                                        XmlConv.XmlEsciDaElemento(rdr, depth)
                                        Exit Do

                                    End If
                                    ' A non-element node before the first child is stepped over.
                                    ' Reaching the element's depth means it held no child
                                    ' elements.
                                    rdr.Read()
                                    If rdr.Depth <= depth Then
                                        Exit Sub
                                    End If
                                Loop

                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The base comparison runs first, then the type check. The survey data, the counts and each
    ''' result are compared in order with Object.Equals, which treats two Nothing values as equal.
    ''' m_d and m_o are not compared, so a clone can equal its source even though its links are
    ''' Nothing.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If MyBase.Equals(obj) = False Then Return False

        ' If parameter is null, return false.
        If obj Is Nothing Then
            Return False
        End If

        ' If parameter cannot be cast to ModCarTerRisultati return false.
        Dim p As ModCarTerRisultati = TryCast(obj, ModCarTerRisultati)
        If p Is Nothing Then
            Return False
        End If

        If Not Object.Equals(m_gds, p.m_gds) Then Return False
        If m_nstr <> p.m_nstr Then Return False
        If m_nspt <> p.m_nspt Then Return False
        If m_ncpt <> p.m_ncpt Then Return False

        ' List lengths are compared before the items, so the index loops below stay in range for
        ' both objects.
        If m_ris.Count <> p.m_ris.Count Then Return False
        For i As Integer = 0 To m_ris.Count - 1
            If Not Object.Equals(m_ris(i), p.m_ris(i)) Then Return False
        Next

        If m_ric.Count <> p.m_ric.Count Then Return False
        For i As Integer = 0 To m_ric.Count - 1
            If Not Object.Equals(m_ric(i), p.m_ric(i)) Then Return False
        Next

        Return True

    End Function

End Class
