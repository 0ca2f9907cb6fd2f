' Stores the results of an edometric settlement analysis. It holds one settlement record per
' entry, which Imposta creates and the Cedimenti setter fills, plus a vector of notable elevations
' whose consecutive pairs bound the layers. TestiRisultati uses one index to pick both a load
' value from the linked data and the matching record, and builds a text summary from them. The XML
' writer emits the record count, the base fields, each record and then the elevations, and the
' reader expects them in exactly that order. Clone deep-copies the records and elevations but
' drops the links to data and options.
Option Strict On
Option Explicit On

''' <summary>
''' Classe contenene i risultati dell'analisi dei cedimenti edometrici
''' </summary>
<Serializable()> _
Public NotInheritable Class ModCedoEdoRisultati
    Inherits ModRisultati

    Private m_d As ModCedoEdoDati
    Private m_o As ModCedoEdoOpzioni

    ''' <summary>
    ''' Holds one record per entry. Its length is set only by Imposta or by reading XML, since the
    ''' Cedimenti setter can only replace slots that already exist.
    ''' </summary>
    Private m_ris As List(Of ModCedoEdo.RisCedimenti)
    ''' <summary>
    ''' Notable elevations, top first, where elevation i and i+1 are the top and bottom of layer i.
    ''' </summary>
    Private m_znot As SDaVetDouble

    Friend Sub New(ByVal d As ModCedoEdoDati, ByVal o As ModCedoEdoOpzioni)

        m_d = d
        m_o = o
        m_ris = New List(Of ModCedoEdo.RisCedimenti)(0)
        m_znot = New SDaVetDouble()

    End Sub

    Friend Property Dati() As ModCedoEdoDati
        Get
            Return m_d
        End Get
        Set(ByVal Value As ModCedoEdoDati)
            m_d = Value
        End Set
    End Property
    Friend Property Opzioni() As ModCedoEdoOpzioni
        Get
            Return m_o
        End Get
        Set(ByVal Value As ModCedoEdoOpzioni)
            m_o = Value
        End Set
    End Property

    Friend WriteOnly Property QuoteNotevoli() As SDaVetDouble
        Set(ByVal Value As SDaVetDouble)
            m_znot = Value
        End Set
    End Property
    ''' <summary>
    ''' n elevations bound n-1 layers, so 4 elevations give 3 layers. An empty vector gives -1.
    ''' </summary>
    Friend ReadOnly Property StriNum() As Integer
        Get
            Return m_znot.Numero - 1
        End Get
    End Property
    Default Friend ReadOnly Property StriZSup(ByVal i As Integer) As Double
        Get
            Return m_znot(i)
        End Get
    End Property
    ''' <summary>
    ''' Midpoint of layer i: with elevations 0 and -2 it returns -1. Valid i runs from 0 to
    ''' StriNum-1, because i+1 is also read.
    ''' </summary>
    Friend ReadOnly Property StriZMed(ByVal i As Integer) As Double
        Get
            Return 0.5 * (m_znot(i) + m_znot(i + 1))
        End Get
    End Property
    Friend ReadOnly Property StriZInf(ByVal i As Integer) As Double
        Get
            Return m_znot(i + 1)
        End Get
    End Property
    ''' <summary>
    ''' Top minus bottom, so the thickness is positive when elevations decrease with depth: 0 and -2
    ''' give 2.
    ''' </summary>
    Friend ReadOnly Property StriH(ByVal i As Integer) As Double
        Get
            Return m_znot(i) - m_znot(i + 1)
        End Get
    End Property

    Friend Property Cedimenti(ByVal i As Integer) As ModCedoEdo.RisCedimenti
        Get
            Return m_ris(i)
        End Get
        Set(ByVal Value As ModCedoEdo.RisCedimenti)
            m_ris(i) = Value
        End Set
    End Property

    Public ReadOnly Property CedNumero() As Integer
        Get
            Return m_ris.Count
        End Get
    End Property
    Public Function CedimentoMax(ByVal i As Integer) As Double
        ' Largest value in column 3 of record i's settlement table.
        Return m_ris(i).Cedimenti.MaxCol(3)
    End Function
    ''' <summary>
    ''' Returns both the index and the value of the largest record maximum through ByRef. Ties keep
    ''' the lowest index. Starting from record 0 requires at least one record.
    ''' </summary>
    Public Sub CedimentoMax(ByRef i As Integer, ByRef dz As Double)
        Dim j As Integer
        Dim tmp As Double

        i = 0
        dz = CedimentoMax(i)
        For j = 1 To CedNumero - 1
            tmp = CedimentoMax(j)
            If tmp > dz Then
                dz = tmp
                i = j
            End If
        Next

    End Sub
    ''' <summary>
    ''' Discards all existing records and creates n empty ones. Call it before assigning through
    ''' Cedimenti.
    ''' </summary>
    Friend Sub Imposta(ByVal n As Integer)

        m_ris.Clear()
        m_ris.Capacity = n
        For j As Integer = 0 To n - 1
            m_ris.Add(New ModCedoEdo.RisCedimenti)
        Next j

    End Sub

    ''' <summary>
    ''' ite selects both the applied load and the settlement record, so it must be valid for
    ''' CarValore and for the record list alike.
    ''' </summary>
    Friend Function TestiRisultati(ByVal ind As Model.IndicazioniBase, ByVal ite As Integer) As String
        Dim um_f As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim ris As Text.StringBuilder = New Text.StringBuilder()

        ris.Length = 0
        'Area di contatto
        ris.Append("Area di carico: ")
        ' The rectangle puts its dimensions and area on a new line, the circle prints only its
        ' area on the label's line, and any other shape leaves the label empty.
        Select Case m_d.CarTipo
            Case G2d.Forma.Rettangolo
                ris.AppendLine() 'torna a capo
                ris.Append(ind.UMConvenzioni.TestoMisura(m_d.CarRettLatoX, UMisConvenzioni.Tipologia.Lunghezze, um_f))
                ris.Append(" x ")
                ris.Append(ind.UMConvenzioni.TestoMisura(m_d.CarRettLatoY, UMisConvenzioni.Tipologia.Lunghezze, um_f))
                ris.Append(" = ")
                ris.Append(ind.UMConvenzioni.TestoMisura(m_d.CarRettLatoX * m_d.CarRettLatoY, UMisConvenzioni.Tipologia.Superfici, um_f))
            Case G2d.Forma.Cerchio
                ris.Append(ind.UMConvenzioni.TestoMisura(Math.PI * (m_d.CarCircRaggio ^ 2.0), UMisConvenzioni.Tipologia.Superfici, um_f))
        End Select

        'Sforzo normale
        ris.AppendLine()
        ris.Append("Sforzo normale applicato: ")
        ris.Append(ind.UMConvenzioni.TestoMisura(m_d.CarValore(ite), UMisConvenzioni.Tipologia.Forze, um_f))
        ris.AppendLine()
        ris.Append("Pressione applicata: ")
        Select Case m_d.CarTipo
            Case G2d.Forma.Rettangolo
                ' Pressure is load divided by contact area: 100 over a 2 x 1.5 rectangle gives 100
                ' / 3 = 33.33 in the configured stress unit.
                ris.Append(ind.UMConvenzioni.TestoMisura((m_d.CarValore(ite) / (m_d.CarRettLatoX * m_d.CarRettLatoY)), UMisConvenzioni.Tipologia.Tensioni, um_f))
            Case G2d.Forma.Cerchio
                ris.Append(ind.UMConvenzioni.TestoMisura((m_d.CarValore(ite) / (Math.PI * (m_d.CarCircRaggio ^ 2.0))), UMisConvenzioni.Tipologia.Tensioni, um_f))
        End Select

        'Tensione geostatica
        ris.AppendLine()
        ris.Append("Tens. vert. efficace geostatica " + vbCrLf + "alla quota di imposta: ")
        ' Effective vertical geostatic stress from the vertical sounding, taken at the foundation
        ' elevation CarQuota.
        ris.Append(ind.UMConvenzioni.TestoMisura(m_d.Stratigrafia.SondaggioVerticale().TensSigma1v(m_d.CarQuota), UMisConvenzioni.Tipologia.Tensioni, um_f))

        'Cedimenti
        ris.AppendLine()
        ris.Append("Cedimento: ")
        ' This is changed only after the earlier quantities are written, so the centimetre scale
        ' applies to the settlement alone.
        um_f.OpzioniNumero.OrdineBase = -2 'cm
        ris.Append(ind.UMConvenzioni.TestoMisura(CedimentoMax(ite), UMisConvenzioni.Tipologia.Lunghezze, um_f))

        Return ris.ToString
    End Function

    ''' <summary>
    ''' Without a prefix the name is unqualified. Otherwise it is prefix:ModCedoEdoRisultati.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModCedoEdoRisultati"
        End If
        Return ns_prefix + ":ModCedoEdoRisultati"
    End Function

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
    ''' <summary>
    ''' MemberwiseClone alone would share the list and the elevation vector. Both are replaced with
    ''' copies here, so editing the clone leaves the original untouched. The data and options links
    ''' are set to Nothing in the clone.
    ''' </summary>
    Public Overrides Function Clone() As ModRisultati
        Dim ris As ModCedoEdoRisultati = CType(MemberwiseClone(), ModCedoEdoRisultati)
        ris.m_ris = New List(Of ModCedoEdo.RisCedimenti)(m_ris.Count)
        For i As Integer = 0 To CedNumero - 1
            ris.m_ris.Add(Cedimenti(i).Clone)
        Next i
        ris.m_znot = m_znot.Clone
        ris.m_d = Nothing
        ris.m_o = Nothing

        Return ris

    End Function
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        ' <ModCedoEdoRisultati versione nr><Campi/>elementi<Znot/></ModCedoEdoRisultati>
        wrt.WriteStartElement("ModCedoEdoRisultati", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' The count lets the reader know how many record elements to expect before the elevations.
        wrt.WriteAttributeString("nr", ns_uri,
                                 Xml.XmlConvert.ToString(m_ris.Count))
        c.ConvertiInXml(wrt, ns_uri)
        For i As Integer = 0 To m_ris.Count - 1
            m_ris(i).ConvertiInXml(wrt, ns_uri)
        Next i
        m_znot.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub
    ''' <summary>
    ''' The attribute order is fixed: versione must be the first attribute and equal 1.0, and nr
    ''' must follow it directly. Otherwise a specific exception is thrown.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        Dim dep_lv As Integer
        ' <ModCedoEdoRisultati versione nr><Campi/>elementi<Znot/></ModCedoEdoRisultati>
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse
            rdr.LocalName <> "ModCedoEdoRisultati" Then
            Throw New ErrXmlConvNomeElementoException("ModCedoEdoRisultati", rdr.LocalName)
        End If
        If rdr.MoveToFirstAttribute() = False OrElse
            rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoRisultati", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("ModCedoEdoRisultati", rdr.Value)
        End If
        If rdr.MoveToNextAttribute() = False OrElse
            rdr.LocalName <> "nr" Then
            Throw New ErrXmlConvAttributoMancanteException("ModCedoEdoRisultati", "nr")
        End If
        Dim n As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        rdr.MoveToElement()
        ' dep_lv is the depth of this element. Whenever a read returns to that depth or shallower,
        ' the element has ended, and the method returns with whatever was loaded so far.
        dep_lv = rdr.Depth
        rdr.Read()
        ' An element with no content returns here, leaving the records and elevations unchanged.
        If rdr.Depth <= dep_lv Then Exit Sub

        Do
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                ' The first child element holds the base fields. Records are expected only after
                ' it.
                c.ConvertiDaXml(rdr, ns_uri)

                m_ris.Clear()
                m_ris.Capacity = n
                For i As Integer = 0 To n - 1
                    ' Skips non-element nodes, such as whitespace or comments, until the next
                    ' record element. Records are read in document order.
                    Do
                        If rdr.NodeType = Xml.XmlNodeType.Element Then
                            Dim v As ModCedoEdo.RisCedimenti
                            v = New ModCedoEdo.RisCedimenti
                            v.ConvertiDaXml(rdr, ns_uri)
                            m_ris.Add(v)
                            Exit Do

                        End If

                        rdr.Read()
                        If rdr.Depth <= dep_lv Then Exit Sub

                    Loop
                Next i

                ' After the n records, advance to the next element, which is read as the elevation
                ' vector.
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= dep_lv Then Exit Sub
                Loop
                m_znot.ConvertiDaXml(rdr, ns_uri)

                ' Moves the reader past the end of this element, so the caller resumes after it.
                XmlConv.XmlEsciDaElemento(rdr, dep_lv)
                Exit Sub
            End If

            rdr.Read()
            If rdr.Depth <= dep_lv Then Exit Do
        Loop

    End Sub
    ''' <summary>
    ''' Base equality is checked first. After that, record counts, each record pair by
    ''' Object.Equals, and the elevation vectors must all match. m_d and m_o are not compared in
    ''' this method.
    ''' </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then Return False
        If obj Is Nothing Then Return False
        If TypeOf obj Is ModCedoEdoRisultati = False Then Return False
        Dim cfr As ModCedoEdoRisultati = CType(obj, ModCedoEdoRisultati)

        If m_ris.Count <> cfr.m_ris.Count Then Return False

        For i As Integer = 0 To m_ris.Count - 1
            If Object.Equals(Cedimenti(i), cfr.Cedimenti(i)) = False Then Return False
        Next i

        If Object.Equals(m_znot, cfr.m_znot) = False Then Return False

        Return True

    End Function
End Class
