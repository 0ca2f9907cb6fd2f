' Holds one SPT test as four parallel per-sounding vectors (quote z and the blow counts N1, N2,
' N3) plus the instrument data. The methods that add, insert, delete, clear or resize soundings
' change all four vectors together so that index i means the same sounding in each. Quotes are
' meant to fall strictly with the index; InserisciSondaggioQuota and ImpostaSondaggiPasso produce
' that order and Controlla reports any break in it. Data moves to and from a CtlProvaSpt as one
' count per sounding, and to and from XML in a fixed child order, with a separate read path for
' the 1.0 layout.
Imports Omnia.Risorse
Imports Omnia.Geotecnica

''' <summary>
''' Dati geotecnici di una prova spt e le associate funzioni di gestione:
''' imposta, rileva, inserisce o rimuove sondaggio.
''' </summary>
<Serializable> _
Public NotInheritable Class GeoProvaSPT
    Implements ICloneable, IGeoProvaSPT
    Implements IErrAutoDiagnosi, IXmlConvertibile
    'nome
    Private m_nome As String = String.Empty
    ''' <summary>
    ''' Parallel vectors sharing one length: m_z holds the quotes and m_N1, m_N2, m_N3 hold the
    ''' counts for the same index, so any resize must touch all four.
    ''' </summary>
    Private m_z As New SDaVetDouble
    Private m_N1 As New SDaVetDouble
    Private m_N2 As New SDaVetDouble
    Private m_N3 As New SDaVetDouble
    ''' <summary>
    ''' Instrument data, replaced wholesale by CopiaDatiDaCtl and by a 1.0 XML read, but filled in
    ''' place by a 2.0 read.
    ''' </summary>
    Private m_ds As New GeoDatiStrumentoSpt
    ''' <summary>
    ''' Copia i dati da controllo
    ''' </summary>
    Public Sub CopiaDatiDaCtl(ByVal ps As CtlProvaSpt)
        ' The control carries only a total count per sounding. It is split with N1 at zero and the
        ' rest halved, so Nspt 15 gives N2 7.5 and N3 7.5, and N3 takes whatever the halving
        ' leaves.
        m_nome = ps.Nome
        m_z.Numero = ps.SptNumero
        m_N1.Numero = ps.SptNumero
        m_N2.Numero = ps.SptNumero
        m_N3.Numero = ps.SptNumero
        For i As Integer = 0 To ps.SptNumero - 1
            m_z(i) = ps.Dato(i).z
            m_N1(i) = 0
            m_N2(i) = ps.Dato(i).Nspt * 0.5
            m_N3(i) = ps.Dato(i).Nspt - m_N2(i)
        Next
        ' Builds a new instrument object from the control's data rather than keeping a reference
        ' to the control's own object.
        m_ds = New GeoDatiStrumentoSpt(ps.DatiStrumento)
    End Sub
    ''' <summary>
    ''' Copia i dati in controllo
    ''' </summary>
    Public Sub CopiaDatiInCtl(ByVal ps As CtlProvaSpt)
        ps.Nome = m_nome
        ' The control is emptied first so the soundings appended below replace its list instead of
        ' extending it.
        ps.SptSvuota()
        For i As Integer = 0 To m_z.Numero - 1
            ' Only N2 + N3 goes back to the control and N1 is dropped, so a round trip through
            ' CopiaDatiDaCtl turns N2 5 and N3 7 into 6 and 6.
            ps.SptAggiungi(m_z(i), m_N2(i) + m_N3(i))
        Next
        ' Copies into the control's existing instrument object, so the control does not end up
        ' sharing m_ds.
        ps.DatiStrumento.CopiaDa(m_ds)
    End Sub
    ''' <summary>
    ''' Aggiunge un sondaggio in fondo
    ''' </summary>
    Public Sub AggiungiSondaggio(ByVal z As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)
        ' Appends without checking the quote, so the caller must keep the descending order that
        ' Controlla expects.
        m_z.Aggiungi(z) : m_N1.Aggiungi(n1) : m_N2.Aggiungi(n2) : m_N3.Aggiungi(n3)
    End Sub
    ''' <summary>
    ''' Inserisce un sondaggio prima dell'indice i
    ''' </summary>
    Public Sub InserisciSondaggioInd(ByVal i As Integer, ByVal z As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer)
        ' On an empty test the index is ignored and the sounding is simply appended.
        If m_z.Numero <= 0 Then
            AggiungiSondaggio(z, n1, n2, n3)
        Else
            m_z.Inserisci(z, i) : m_N1.Inserisci(n1, i) : m_N2.Inserisci(n2, i) : m_N3.Inserisci(n3, i)
        End If
    End Sub
    ''' <summary>
    ''' Inserisce un sondaggio nella posizione ordinato per quota z decrescente. Se esiste già un sondaggio a quota z
    ''' lo sostituisce. Restituisce la posizione.
    ''' </summary>
    Public Function InserisciSondaggioQuota(ByVal z As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByVal n3 As Integer) As Integer
        ' An empty test takes the first sounding at index 0 with no search.
        If (m_z.Numero <= 0) Then
            AggiungiSondaggio(z, n1, n2, n3)
            Return 0
        End If
        Dim i0, i1 As Integer
        ' When no bracketing pair is found, the quote is compared with the two ends: above the
        ' first quote it goes to the front, below the last it goes to the end. Any other unmatched
        ' value raises ErrNumeroInadattoException.
        If Not m_z.OrdTrovaIntervallo(z, i0, i1) Then
            If (z > m_z(0)) Then
                m_z.Inserisci(z, 0) : m_N1.Inserisci(n1, 0) : m_N2.Inserisci(n2, 0) : m_N3.Inserisci(n3, 0)
                Return 0
            ElseIf (z < m_z(m_z.Numero - 1)) Then
                m_z.Aggiungi(z) : m_N1.Aggiungi(n1) : m_N2.Aggiungi(n2) : m_N3.Aggiungi(n3)
                Return m_z.Numero - 1
            End If
            Throw New ErrNumeroInadattoException(z, UMisGrandezza.Lunghezza)
        ElseIf i0 = i1 Then
            m_N1(i0) = n1 : m_N2(i0) = n2 : m_N3(i0) = n3
            Return i0
        Else
            ' Inserting at the upper index of the pair places z between its neighbours: with
            ' quotes 0, -1, -2 and z = -1.5 the pair is 1, 2 and the new sounding lands at index
            ' 2.
            m_z.Inserisci(z, i1) : m_N1.Inserisci(n1, i1) : m_N2.Inserisci(n2, i1) : m_N3.Inserisci(n3, i1)
            Return i1
        End If
    End Function
    ''' <summary>
    ''' Elimina il sondaggio di indice i
    ''' </summary>
    Public Sub EliminaSondaggio(ByVal i As Integer)
        ' Removes index i from all four vectors, so later soundings shift down by one.
        m_z.Elimina(i) : m_N1.Elimina(i) : m_N2.Elimina(i) : m_N3.Elimina(i)
    End Sub
    ''' <summary>
    ''' Svuota la prova puntale
    ''' </summary>
    Public Sub Svuota()
        m_z.Svuota() : m_N1.Svuota() : m_N2.Svuota() : m_N3.Svuota()
    End Sub
    ''' <summary>
    ''' Imposta la prova puntale SPT a partire da z0 con passo dz
    ''' </summary>
    Public Sub ImpostaSondaggiPasso(ByVal n As Integer, ByVal z0 As Double, ByVal dz As Double)
        ' Resizes all four vectors before the loop writes each slot.
        m_z.Numero = n : m_N1.Numero = n : m_N2.Numero = n : m_N3.Numero = n
        For i As Integer = 0 To n - 1
            ' The absolute value makes the sign of dz irrelevant, so quotes always fall from z0.
            ' With z0 0 and dz 1.5 the quotes are 0, -1.5, -3. A dz of zero gives equal quotes,
            ' which Controlla reports as out of order. Every count is reset to zero.
            m_z(i) = z0 - Math.Abs(i * dz) : m_N1(i) = 0 : m_N2(i) = 0 : m_N3(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Nome della prova
    ''' </summary>
    Public Property Nome() As String Implements IGeoProvaSPT.Nome 
        Get
            Return m_nome
        End Get
        Set(ByVal Value As String)
            m_nome = Value
        End Set
    End Property
    ''' <summary>
    ''' Quota dell'i-mo sondaggio
    ''' </summary>
    Public Property Z(ByVal i As Integer) As Double Implements IGeoProvaSPT.Z
        Get
            ' Indexed properties pass straight through to the vectors with no bounds check of
            ' their own.
            Return m_z(i)
        End Get
        Set(ByVal Value As Double)
            m_z(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' Numero letture primo incremento nel i-mo sondaggio
    ''' </summary>
    Public Property N1(ByVal i As Integer) As Double Implements IGeoProvaSPT.N1
        Get
            Return m_N1(i)
        End Get
        Set(ByVal Value As Double)
            m_N1(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' Numero letture secondo tratto nel i-mo sondaggio
    ''' </summary>
    Public Property N2(ByVal i As Integer) As Double Implements IGeoProvaSPT.N2
        Get
            Return m_N2(i)
        End Get
        Set(ByVal Value As Double)
            m_N2(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' Numero letture terzo tratto nel i-mo sondaggio
    ''' </summary>
    Public Property N3(ByVal i As Integer) As Double Implements IGeoProvaSPT.N3
        Get
            Return m_N3(i)
        End Get
        Set(ByVal Value As Double)
            m_N3(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' Numero sondaggi
    ''' </summary>
    Public Property NumeroSondaggi() As Integer Implements IGeoProvaSPT.NumeroSondaggi
        Get
            ' The length is read from m_z alone, relying on the four vectors staying equal in
            ' size.
            Return m_z.Numero
        End Get
        Set(ByVal Value As Integer)
            ' Resizing all four together keeps index i aligned across quote and counts.
            m_z.Numero = Value
            m_N1.Numero = Value
            m_N2.Numero = Value
            m_N3.Numero = Value
        End Set
    End Property
    ''' <summary>
    ''' Dati dello strumento spt
    ''' </summary>
    ReadOnly Property DatiStrumento() As GeoDatiStrumentoSpt Implements IGeoProvaSPT.DatiStrumento 
        Get
            ' Returns the live object, so changes a caller makes to it change this test.
            Return m_ds
        End Get
    End Property
    ''' <summary>
    ''' Utils: trova l'intervallo in cui ricade z
    ''' </summary>
    Public Function TrovaIntervallo(ByVal z As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean Implements IGeoProvaSPT.TrovaIntervallo
        ' Exposes the same interval search that InserisciSondaggioQuota uses on the quote vector.
        Return m_z.OrdTrovaIntervallo(z, i0, i1)
    End Function
#Region "Controllo errori"
    ''' <summary>
    ''' Controlla i dati (del DB)
    ''' </summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        ' Delegates to the listener overload with a new ErrAscoltaEccezione as the receiver of any
        ' reported errors.
        Return Controlla(New ErrAscoltaEccezione)
    End Function
    ''' <summary>
    ''' Le vere funzioni di polling...
    ''' </summary>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        ' The listener may already hold errors, so the count before the checks is saved and only
        ' the difference is returned.
        Dim ierr As Integer = aee.NumeroErrori
        For i As Integer = 0 To m_z.Numero - 1
            ' Each quote must be strictly above the next; equal or rising neighbours are reported
            ' with 1-based sounding numbers, so indices 0 and 1 appear as 1,2.
            If i < m_z.Numero - 1 AndAlso (m_z(i) <= m_z(i + 1)) Then
                aee.ErroreNumeroOltreLimiteInf( _
                        String.Format("Prova SPT: sondaggi {0},{1} in ordine errato.", i + 1, i + 2), _
                        m_z(i), m_z(i + 1), UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
            End If

            ' Negative counts are reported individually per tratto and per sounding; zero is
            ' accepted.
            If (m_N1(i) < 0.0) Then aee.ErroreNumeroOltreLimiteInf(String.Format("Prova SPT: N1 {0} non valido.", i + 1), m_N1(i), 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If (m_N2(i) < 0.0) Then aee.ErroreNumeroOltreLimiteInf(String.Format("Prova SPT: N2 {0} non valido.", i + 1), m_N2(i), 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If (m_N3(i) < 0.0) Then aee.ErroreNumeroOltreLimiteInf(String.Format("Prova SPT: N3 {0} non valido.", i + 1), m_N3(i), 0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        Next i
        Return aee.NumeroErrori - ierr
    End Function
#End Region
#Region "Clonazione e confronto"
    ''' <summary>
    ''' Funzione di clonazione
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Funzione di clonazione
    ''' </summary>
    Public Shadows Function Clone() As GeoProvaSPT
        ' MemberwiseClone copies the name and every reference. The vectors and instrument data are
        ' then replaced by their own Clone results, so the copy does not hold the same instances
        ' as the original.
        Dim gps As GeoProvaSPT = DirectCast(MemberwiseClone(), GeoProvaSPT)
        gps.m_z = m_z.Clone : gps.m_N1 = m_N1.Clone : gps.m_N2 = m_N2.Clone : gps.m_N3 = m_N3.Clone
        gps.m_ds = m_ds.Clone() : Return gps
    End Function
    ''' <summary>
    ''' Funzione di confronto. Confronta le singole caratteristiche della prova
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing) Then Return False
        ' Any object of another type, including a null one, compares as unequal.
        If Not (TypeOf (obj) Is GeoProvaSPT) Then Return False
        Dim gp As GeoProvaSPT = DirectCast(obj, GeoProvaSPT)

        If m_nome <> gp.m_nome Then Return False
        ' Object.Equals is used for each member so a null member on either side is handled before
        ' the member's own Equals is called.
        If Not Object.Equals(m_z, gp.m_z) Then Return False
        If Not Object.Equals(m_N1, gp.m_N1) Then Return False
        If Not Object.Equals(m_N2, gp.m_N2) Then Return False
        If Not Object.Equals(m_N3, gp.m_N3) Then Return False
        If Not Object.Equals(m_ds, gp.m_ds) Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As GeoProvaSPT, ByVal b As GeoProvaSPT) As Boolean
        ' A Nothing on the left is equal only to Nothing.
        If a Is Nothing Then Return b Is Nothing
        ' A null b with a non-null a reaches Equals, which returns False.
        Return a.Equals(b)
    End Operator
    Public Shared Operator <>(ByVal a As GeoProvaSPT, ByVal b As GeoProvaSPT) As Boolean
        Return Not (a = b)
    End Operator
#End Region
#Region "Conversione in/da Xml"
    ''' <summary>
    ''' Converte in xml.
    ''' </summary>
    ''' <remarks>
    ''' Uso pubblico.
    ''' </remarks>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoProvaSPT", ns_uri)
        ' Writes version 2.0 with the children in the order z, N1, N2, N3, instrument data, which
        ' is the order ConvertiDaXml reads them back.
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        wrt.WriteAttributeString("nome", ns_uri, m_nome)
        m_z.ConvertiInXml(wrt, ns_uri)
        m_N1.ConvertiInXml(wrt, ns_uri)
        m_N2.ConvertiInXml(wrt, ns_uri)
        m_N3.ConvertiInXml(wrt, ns_uri)
        m_ds.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Converte da xml
    ''' </summary>
    ''' <remarks>
    ''' Uso pubblico.
    ''' </remarks>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoProvaSPT") Then Throw New ErrXmlConvNomeElementoException("GeoProvaSPT", rdr.LocalName)
        ' The version must be the first attribute; a version attribute that appears later is not
        ' found.
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoProvaSPT", "versione")
        If (rdr.Value <> "1.0") AndAlso (rdr.Value <> "2.0") Then Throw New ErrXmlConvVersioneException("GeoProvaSPT", rdr.Value)
        Dim ver As Double = System.Xml.XmlConvert.ToDouble(rdr.Value)
        ' A 1.0 layout stores the instrument data as attributes on the element, so m_ds is rebuilt
        ' from defaults and filled only from the attributes present.
        If (ver < 2.0) Then
            m_nome = String.Empty
            m_ds = New GeoDatiStrumentoSpt
            While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "nome" : m_nome = rdr.Value
                    Case "diamco" : m_ds.DiametroPunta = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "masmag" : m_ds.MassaMaglio = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "altcad" : m_ds.CadutaMaglio = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "penetr" : m_ds.Penetrazione = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    ' The 1.0 value is scaled by 100, so 0.6 becomes 60.
                    Case "rappen" : m_ds.Rendimento = System.Xml.XmlConvert.ToDouble(rdr.Value) * 100
                End Select
            End While

            rdr.MoveToElement()
            Dim start_depth As Integer = rdr.Depth
            rdr.Read()
            ' An element with no content returns here and leaves all four vectors as they were.
            If Not (rdr.Depth > start_depth) Then Return
            While rdr.Depth > start_depth
                If (rdr.NodeType = Xml.XmlNodeType.Element) Then
                    m_z.ConvertiDaXml(rdr, ns_uri)
                    ' Skips whitespace and closing nodes up to the next child element. If the
                    ' reader leaves the element first, the method returns and the remaining
                    ' vectors keep their old contents.
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    ' In 1.0 the counts were stored as integer vectors, so each is read into a
                    ' temporary and copied value by value into a new double vector of the same
                    ' length.
                    Dim N1 As New SdaVetInteri
                    N1.ConvertiDaXml(rdr, ns_uri)
                    m_N1 = New SDaVetDouble(N1.Numero)
                    For i As Integer = 0 To N1.Numero - 1
                        m_N1(i) = N1(i)
                    Next
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    Dim N2 As New SdaVetInteri
                    N2.ConvertiDaXml(rdr, ns_uri)
                    m_N2 = New SDaVetDouble(N2.Numero)
                    For i As Integer = 0 To N2.Numero - 1
                        m_N2(i) = N2(i)
                    Next
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    Dim N3 As New SdaVetInteri
                    N3.ConvertiDaXml(rdr, ns_uri)
                    m_N3 = New SDaVetDouble(N3.Numero)
                    For i As Integer = 0 To N3.Numero - 1
                        m_N3(i) = N3(i)
                    Next
                    ' After the last expected child the reader is handed to
                    ' XmlConv.XmlEsciDaElemento with the element's depth, and the loop ends after
                    ' this single group of children.
                    XmlConv.XmlEsciDaElemento(rdr, start_depth)
                    Exit While
                End If
                rdr.Read()
            End While
        Else
            ' Only the name is taken from attributes in 2.0; the instrument data arrives as the
            ' last child element.
            m_nome = String.Empty
            While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "nome" : m_nome = rdr.Value
                End Select
            End While

            rdr.MoveToElement()
            Dim start_depth As Integer = rdr.Depth
            rdr.Read()
            If Not (rdr.Depth > start_depth) Then Return
            While rdr.Depth > start_depth
                If (rdr.NodeType = Xml.XmlNodeType.Element) Then
                    m_z.ConvertiDaXml(rdr, ns_uri)
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    m_N1.ConvertiDaXml(rdr, ns_uri)
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    m_N2.ConvertiDaXml(rdr, ns_uri)
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    m_N3.ConvertiDaXml(rdr, ns_uri)
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= start_depth) Then Return
                    End While

                    ' m_ds is read into the existing object, unlike the 1.0 path, which creates a
                    ' new one.
                    m_ds.ConvertiDaXml(rdr, ns_uri)
                    XmlConv.XmlEsciDaElemento(rdr, start_depth)
                    Exit While
                End If
                rdr.Read()
            End While
        End If
    End Sub
    ''' <summary>
    ''' Nome dell'elemento xml
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Without a prefix the bare local name is returned; with the prefix "geo" the result is
        ' "geo:GeoProvaSPT".
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoProvaSPT"
        Return ns_prefix & ":GeoProvaSPT"
    End Function
#End Region

End Class
