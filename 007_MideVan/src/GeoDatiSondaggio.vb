Imports System.Xml

''' <summary>
''' Profilo delle tensioni verticali lungo un sondaggio verticale, campionato alle quote di
''' discretizzazione: i limiti di strati e falde (con le posizioni appena sopra e appena sotto) e
''' quote intermedie a passo non maggiore di dzmax. Per ogni quota: tensione verticale totale,
''' pressione neutra e tensione verticale efficace. Le quote sono ordinate dall'alto.
''' </summary>
<Serializable()> Public NotInheritable Class GeoDatiSondaggio
    Implements ICloneable, IXmlConvertibile

    Private m_qc As New List(Of MatCoordLim)
    Private m_sv() As Double = {}
    Private m_pn() As Double = {}

    Public Sub New()
    End Sub

    Public Sub New(ByVal o As GeoDatiSondaggio)
        m_qc = New List(Of MatCoordLim)(o.m_qc)
        m_sv = CType(o.m_sv.Clone(), Double())
        m_pn = CType(o.m_pn.Clone(), Double())
    End Sub

    ''' <summary>
    ''' Calcola quote e tensioni del sondaggio so, dal piano campagna (ZMax) al fondo (ZMin), con
    ''' passo massimo dzmax (nessuna quota intermedia se dzmax non è positivo). Falso se il
    ''' sondaggio non ha un intervallo di quote.
    ''' </summary>
    Public Function Calcola(ByVal so As IGeoSondaggioVerticale, ByVal dzmax As Double) As Boolean
        m_qc.Clear()
        m_sv = New Double() {} : m_pn = New Double() {}
        If so Is Nothing Then Return False
        Dim zmax As Double = so.ZMax(), zmin As Double = so.ZMin()
        If Double.IsNaN(zmax) OrElse Double.IsNaN(zmin) OrElse Double.IsInfinity(zmin) OrElse zmax < zmin Then Return False
        Dim z0 As Double, z1 As Double
        For i As Integer = 0 To so.NumeroStrati() - 1
            so.ZStratoInd(i, z0, z1)
            AggiungiLimite(z0, zmax, zmin)
            AggiungiLimite(z1, zmax, zmin)
        Next
        For i As Integer = 0 To so.NumeroFalde() - 1
            so.ZFaldaInd(i, z0, z1)
            AggiungiLimite(z0, zmax, zmin)
            AggiungiLimite(z1, zmax, zmin)
        Next
        m_qc.Add(New MatCoordLim(zmax, MatCoordLim.TipoPosizione.Esatta))
        m_qc.Add(New MatCoordLim(zmin, MatCoordLim.TipoPosizione.Esatta))
        If dzmax > 0 Then
            Dim n As Integer = CInt(Math.Ceiling((zmax - zmin) / dzmax))
            For k As Integer = 1 To n - 1
                m_qc.Add(New MatCoordLim(zmax - k * (zmax - zmin) / n, MatCoordLim.TipoPosizione.Esatta))
            Next
        End If
        m_qc.Sort(New MatCoordLim.ConfrontaDecr())
        Sda.VetEliminaUgualiConsecutivi(Of MatCoordLim)(m_qc)
        ReDim m_sv(m_qc.Count - 1)
        ReDim m_pn(m_qc.Count - 1)
        Dim sv As Double, pn As Double, it As Integer, ifl As Integer
        For i As Integer = 0 To m_qc.Count - 1
            so.DatiQuotaZ(m_qc(i), 1.0, 1.0, sv, pn, it, ifl)
            m_sv(i) = sv
            m_pn(i) = pn
        Next
        Return True
    End Function

    '' A boundary inside the survey range, with the positions just above and just below it.
    Private Sub AggiungiLimite(ByVal z As Double, ByVal zmax As Double, ByVal zmin As Double)
        If Double.IsNaN(z) OrElse z > zmax OrElse z < zmin Then Return
        m_qc.Add(New MatCoordLim(z, MatCoordLim.TipoPosizione.Superiore))
        m_qc.Add(New MatCoordLim(z, MatCoordLim.TipoPosizione.Esatta))
        m_qc.Add(New MatCoordLim(z, MatCoordLim.TipoPosizione.Inferiore))
    End Sub

    Public ReadOnly Property QcNumero() As Integer
        Get
            Return m_qc.Count
        End Get
    End Property

    Public ReadOnly Property QcZ(ByVal i As Integer) As MatCoordLim
        Get
            Return m_qc(i)
        End Get
    End Property

    Public ReadOnly Property QcTensSigmav(ByVal i As Integer) As Double
        Get
            Return m_sv(i)
        End Get
    End Property

    Public ReadOnly Property QcTensPressNeut(ByVal i As Integer) As Double
        Get
            Return m_pn(i)
        End Get
    End Property

    Public ReadOnly Property QcTensSigma1v(ByVal i As Integer) As Double
        Get
            Return m_sv(i) - m_pn(i)
        End Get
    End Property

    ''' <summary>
    ''' Indici della prima quota non sopra zmax (i1) e dell'ultima non sotto zmin (i2); -1 se
    ''' non c'è.
    ''' </summary>
    Public Sub CercaIndiciQuote(ByVal zmax As Double, ByVal zmin As Double, ByRef i1 As Integer, ByRef i2 As Integer)
        i1 = -1 : i2 = -1
        For i As Integer = 0 To m_qc.Count - 1
            Dim z As Double = m_qc(i).Coordinata
            If i1 < 0 AndAlso z <= zmax Then i1 = i
            If z >= zmin Then i2 = i
        Next
    End Sub

    Public Sub QcMinMaxSigmav(ByVal i0 As Integer, ByVal i1 As Integer, ByRef vmin As Double, ByRef vmax As Double)
        MinMax(Function(i) m_sv(i), i0, i1, vmin, vmax)
    End Sub

    Public Sub QcMinMaxSigma1v(ByVal i0 As Integer, ByVal i1 As Integer, ByRef vmin As Double, ByRef vmax As Double)
        MinMax(Function(i) m_sv(i) - m_pn(i), i0, i1, vmin, vmax)
    End Sub

    Public Sub QcMinMaxPressNeut(ByVal i0 As Integer, ByVal i1 As Integer, ByRef vmin As Double, ByRef vmax As Double)
        MinMax(Function(i) m_pn(i), i0, i1, vmin, vmax)
    End Sub

    '' Minimum and maximum of f over the indices i0..i1 (in either order); 0 and 0 when empty.
    Private Sub MinMax(ByVal f As Func(Of Integer, Double), ByVal i0 As Integer, ByVal i1 As Integer, ByRef vmin As Double, ByRef vmax As Double)
        vmin = 0 : vmax = 0
        Dim a As Integer = Math.Max(Math.Min(i0, i1), 0), b As Integer = Math.Min(Math.Max(i0, i1), m_qc.Count - 1)
        If a > b Then Return
        vmin = f(a) : vmax = f(a)
        For i As Integer = a + 1 To b
            vmin = Math.Min(vmin, f(i))
            vmax = Math.Max(vmax, f(i))
        Next
    End Sub

    Public Function Clone() As GeoDatiSondaggio
        Return New GeoDatiSondaggio(Me)
    End Function

    ''' <summary>Same elevations and stresses (the models' results compare their survey data so).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As GeoDatiSondaggio = TryCast(obj, GeoDatiSondaggio)
        Return o IsNot Nothing AndAlso o.m_qc.SequenceEqual(m_qc) AndAlso o.m_sv.SequenceEqual(m_sv) AndAlso o.m_pn.SequenceEqual(m_pn)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_qc.Count
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiSondaggio", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        XmlConv.XmlTCollectionSalva(Of MatCoordLim)(wrt, ns_uri, m_qc)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sv)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_pn)
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiSondaggio" Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiSondaggio", rdr.LocalName)
        End If
        If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiSondaggio", "versione")
        End If
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiSondaggio", rdr.Value)
        rdr.MoveToElement()
        m_qc.Clear()
        m_sv = New Double() {} : m_pn = New Double() {}
        Dim liv As Integer = rdr.Depth
        If rdr.IsEmptyElement Then
            rdr.Read()
            Return
        End If
        rdr.Read()
        For k As Integer = 0 To 2
            Do While rdr.NodeType <> XmlNodeType.Element
                If rdr.Depth <= liv Then Exit For
                rdr.Read()
            Loop
            Select Case k
                Case 0 : XmlConv.XmlTCollectionLeggi(Of MatCoordLim)(rdr, ns_uri, m_qc)
                Case 1 : m_sv = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Case 2 : m_pn = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
            End Select
        Next
        XmlConv.XmlEsciDaElemento(rdr, liv)
    End Sub

End Class
