Imports System.Xml
Imports MideVan.IS.BaseN
Imports [IS].GEO

Partial Public NotInheritable Class ModIperFond
    Inherits ModModello

    ''' <summary>
    ''' Classe per memorizzare i dati relativi ai risultati delle verifiche correnti rettangolari.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Friend Class RisEquilibrioRett
        Implements ICloneable, IXmlConvertibile

        'i nomi delle variabili membro sono quelli della classe principale

        ''' <summary>
        ''' Accede al carico verticale baricentrico unitario([N]).
        ''' </summary>
        ''' <value>Carico verticale baricentrico normalizzato alla base secondo Nrd=1.</value>
        ''' <remarks></remarks>
        Public Property SollNupl(ByVal i As Integer) As Double
            Get
                Return m_usnu(i)
            End Get
            Set(ByVal Value As Double)
                m_usnu(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Accede alla sollecitazione assiale baricentrica([N]).
        ''' </summary>
        ''' <value>Sollecitazione assiale baricentrica derivante dal calcolo della spinta del suolo.</value>
        ''' <remarks></remarks>
        Public Property SollNsta(ByVal i As Integer) As Double
            Get
                Return m_usns(i)
            End Get
            Set(ByVal Value As Double)
                m_usns(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Calcola il fattore di sicurezza sull'assiale.
        ''' </summary>
        ''' <value>Rapporto Nsta/(Nrd*Nupl).</value>
        ''' <remarks></remarks>
        Public ReadOnly Property SollNorFs(ByVal i As Integer) As Double
            Get
                ' A zero unit load means there is no axial demand to check. The factor is then
                ' 1 and VerSolOk passes. This test must stay ahead of the division below.
                If m_usnu(i) = 0 Then Return 1
                ' Opposite signs, or a zero Nsta, give 0, so the check fails. Otherwise the
                ' ratio is positive. For example, Nsta 300 with Nupl 200 gives 1.5, Nsta -300
                ' with Nupl 200 gives 0, and Nsta -300 with Nupl -200 gives 1.5.
                If m_usnu(i) * m_usns(i) <= 0 Then
                    Return 0
                Else
                    Return m_usns(i) / m_usnu(i)
                End If

            End Get
        End Property


        ''' <summary>
        ''' Accede al momento resistente della direzione con il minimo fattore di sicurezza.
        ''' </summary>
        ''' <value>N/D</value>
        ''' <remarks>Riportato a titolo informativo.</remarks>
        Public ReadOnly Property VerRibMrib(ByVal i As Integer, ByVal sott As Boolean) As Double
            Get
                Dim sfs, sss As Double
                sfs = Double.PositiveInfinity
                sss = Double.PositiveInfinity
                If sott Then
                    If m_ssmrx(i) <> 0 Then
                        sfs = SottMomFsX(i)
                    End If
                    If m_ssmry(i) <> 0 Then
                        sss = SottMomFsY(i)
                    End If
                    ' A direction whose resisting moment is zero keeps +Infinity and never
                    ' wins. Because the comparison is strict, ties go to the X direction, and
                    ' so does the case where both moments are zero.
                    If sss < sfs Then
                        Return m_ssmry(i)
                    Else
                        Return m_ssmrx(i)
                    End If
                Else
                    If m_sfmrx(i) <> 0 Then
                        sfs = FondMomFsX(i)
                    End If
                    If m_sfmry(i) <> 0 Then
                        sss = FondMomFsY(i)
                    End If

                    If sss < sfs Then
                        Return m_sfmry(i)
                    Else
                        Return m_sfmrx(i)
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Accede al momento stabilizzante della direzione con il minimo fattore di sicurezza.
        ''' </summary>
        ''' <value>N/D</value>
        ''' <remarks>Riportato a titolo informativo.</remarks>
        Public ReadOnly Property VerRibMsta(ByVal i As Integer, ByVal sott As Boolean) As Double
            Get
                Dim sfs, sss As Double
                sfs = Double.PositiveInfinity
                sss = Double.PositiveInfinity
                If sott Then
                    If m_ssmrx(i) <> 0 Then
                        sfs = SottMomFsX(i)
                    End If
                    If m_ssmry(i) <> 0 Then
                        sss = SottMomFsY(i)
                    End If
                    If sss < sfs Then
                        Return m_ssmsy(i)
                    Else
                        Return m_ssmsx(i)
                    End If
                Else
                    If m_sfmrx(i) <> 0 Then
                        sfs = FondMomFsX(i)
                    End If
                    If m_sfmry(i) <> 0 Then
                        sss = FondMomFsY(i)
                    End If

                    If sss < sfs Then
                        Return m_sfmsy(i)
                    Else
                        Return m_sfmsx(i)
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Indica se la verifica sul momento e' soddisfatta.
        ''' </summary>
        ''' <value>Vero se verificato.</value>
        ''' <remarks>Riportato a titolo informativo.</remarks>
        Public ReadOnly Property VerRibOk(ByVal i As Integer, ByVal sott As Boolean) As Boolean
            Get
                ' The limit is inclusive, so a factor of exactly 1 passes. A case with a zero
                ' resisting moment also passes, since its factor is 1.
                Return VerRibFs(i, sott) >= 1
            End Get
        End Property

        ''' <summary>
        ''' Calcola il fattore di sicurezza sul momento.
        ''' </summary>
        ''' <value>Mrd/Msd.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerRibFs(ByVal i As Integer, ByVal sott As Boolean) As Double
            Get
                Dim sfs, sss As Double
                sfs = Double.PositiveInfinity
                sss = Double.PositiveInfinity
                If sott Then
                    If m_ssmrx(i) <> 0 Then
                        sfs = SottMomFsX(i)
                    End If
                    If m_ssmry(i) <> 0 Then
                        sss = SottMomFsY(i)
                    End If
                    ' The direction is chosen by the same rule as in VerRibMrib and
                    ' VerRibMsta. All three must stay identical, or the reported moments will
                    ' not belong to the reported factor.
                    If sss < sfs Then
                        Return SottMomFsY(i)
                    Else
                        Return SottMomFsX(i)
                    End If
                Else
                    If m_sfmrx(i) <> 0 Then
                        sfs = FondMomFsX(i)
                    End If
                    If m_sfmry(i) <> 0 Then
                        sss = FondMomFsY(i)
                    End If


                    If sss < sfs Then
                        Return FondMomFsY(i)
                    Else
                        Return FondMomFsX(i)
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Accede al carico verticale baricentrico unitario.
        ''' </summary>
        ''' <value>Carico verticale baricentrico determinato.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerSolNupl(ByVal i As Integer) As Double
            Get
                Return m_usnu(i)
            End Get
        End Property

        ''' <summary>
        ''' Accede la sollecitazione assiale baricentrica.
        ''' </summary>
        ''' <value>Sollecitazione assiale baricentrica determinata.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerSolNsta(ByVal i As Integer) As Double
            Get
                Return m_usns(i)
            End Get
        End Property

        ''' <summary>
        ''' Indica se la verifica sull'assiale e' soddisfatta.
        ''' </summary>
        ''' <value>Vero se verificato.</value>
        ''' <remarks>Riportato a titolo informativo.</remarks>
        Public ReadOnly Property VerSolOk(ByVal i As Integer) As Boolean
            Get
                Return VerSolFs(i) >= 1
            End Get
        End Property

        ''' <summary>
        ''' Calcola il fattore di sicurezza sull'assiale.
        ''' </summary>
        ''' <value>Nrd/Nsd.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerSolFs(ByVal i As Integer) As Double
            Get
                ' VerSolFs is SollNorFs itself, so the rule must be changed in SollNorFs, not
                ' here.
                Return SollNorFs(i)
            End Get
        End Property


        ''' <summary>
        ''' ICloneable.Clone goes through the typed Clone, so both return the same kind of copy.
        ''' </summary>
        Private Function Clone1() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        Public Shadows Function Clone() As RisEquilibrioRett
            Return (New RisEquilibrioRett(Me))
        End Function

        ''' <summary>
        ''' Doubles are compared exactly, element by element. Arrays of different length are
        ''' unequal, and a NaN element makes an object unequal even to its own clone.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) Then Return False
            If Not (TypeOf obj Is RisEquilibrioRett) Then Return False
            Dim altro As RisEquilibrioRett = DirectCast(obj, RisEquilibrioRett)
            ' Each array's length is checked separately, because lengths are not tied together
            ' after ConvertiDaXml.
            If m_sfmrx.Length <> altro.m_sfmrx.Length Then Return False
            For i As Integer = 0 To m_sfmrx.Length - 1
                If m_sfmrx(i) <> altro.m_sfmrx(i) Then Return False
            Next
            If m_sfmsx.Length <> altro.m_sfmsx.Length Then Return False
            For i As Integer = 0 To m_sfmsx.Length - 1
                If m_sfmsx(i) <> altro.m_sfmsx(i) Then Return False
            Next
            If m_ssmrx.Length <> altro.m_ssmrx.Length Then Return False
            For i As Integer = 0 To m_ssmrx.Length - 1
                If m_ssmrx(i) <> altro.m_ssmrx(i) Then Return False
            Next
            If m_ssmsx.Length <> altro.m_ssmsx.Length Then Return False
            For i As Integer = 0 To m_ssmsx.Length - 1
                If m_ssmsx(i) <> altro.m_ssmsx(i) Then Return False
            Next
            If m_sfmry.Length <> altro.m_sfmry.Length Then Return False
            For i As Integer = 0 To m_sfmry.Length - 1
                If m_sfmry(i) <> altro.m_sfmry(i) Then Return False
            Next
            If m_sfmsy.Length <> altro.m_sfmsy.Length Then Return False
            For i As Integer = 0 To m_sfmsy.Length - 1
                If m_sfmsy(i) <> altro.m_sfmsy(i) Then Return False
            Next
            If m_ssmry.Length <> altro.m_ssmry.Length Then Return False
            For i As Integer = 0 To m_ssmry.Length - 1
                If m_ssmry(i) <> altro.m_ssmry(i) Then Return False
            Next
            If m_ssmsy.Length <> altro.m_ssmsy.Length Then Return False
            For i As Integer = 0 To m_ssmsy.Length - 1
                If m_ssmsy(i) <> altro.m_ssmsy(i) Then Return False
            Next

            If m_usns.Length <> altro.m_usns.Length Then Return False
            For i As Integer = 0 To m_usns.Length - 1
                If m_usns(i) <> altro.m_usns(i) Then Return False
            Next


            If m_usnu.Length <> altro.m_usnu.Length Then Return False
            For i As Integer = 0 To m_usnu.Length - 1
                If m_usnu(i) <> altro.m_usnu(i) Then Return False
            Next

            Return True
        End Function

        ''' <summary>
        ''' This delegates to Equals, so the same exact comparison applies.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal a As RisEquilibrioRett, ByVal b As RisEquilibrioRett) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Overloads Shared Operator <>(ByVal a As RisEquilibrioRett, ByVal b As RisEquilibrioRett) As Boolean
            Return Not (a = b)
        End Operator

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' The element name must match the one checked in ConvertiDaXml and the one
            ' returned by NomeElementoXml.
            wrt.WriteStartElement("ModIperFond_RisEquilibrioRett", ns_uri) 'elemento
            wrt.WriteAttributeString("versione", ns_uri, "1.0") 'attributo versione


            ' The field order here is the file format. ConvertiDaXml reads the arrays back in
            ' this same order.
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sfmrx)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sfmsx)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_ssmrx)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_ssmsx)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sfmry)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sfmsy)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_ssmry)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_ssmsy)

            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_usns)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_usnu)
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            ' The reader must be positioned on the start tag. Only the local name is compared,
            ' so the namespace prefix does not matter.
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFond_RisEquilibrioRett" Then Throw New ErrXmlConvNomeElementoException("ModIperFond_RisEquilibrioRett", rdr.LocalName)

            ' The versione attribute has to be the first attribute of the element. Any other
            ' attribute placed before it raises the missing-attribute error.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModIperFond_RisEquilibrioRett", "versione")

            ' Only version "1.0" is accepted, which is the same string ConvertiInXml writes.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModIperFond_RisEquilibrioRett", rdr.Value)

            Dim ver As Double = XmlConvert.ToDouble(rdr.Value)

            ' Moving back from the attribute to the element makes Depth the element's own
            ' depth. Every exit test below compares against it.
            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth

            rdr.Read()
            ' An empty element, or one with no children, ends here with every field unchanged.
            If rdr.Depth <= depth Then Return

            ' The body runs its reads only once. It repeats only to skip non-element nodes
            ' before the first array, and the Return after the tenth array ends it.
            Do
                If rdr.NodeType <> XmlNodeType.Element Then
                    rdr.Read()
                    Continue Do
                End If


                ' The ten arrays are read by position, in exactly the order ConvertiInXml
                ' writes them. Nothing in this method matches a child to a field except its
                ' position, so reordering either side swaps the data.
                m_sfmrx = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                ' This skips whitespace and other non-element nodes between arrays. Reaching
                ' the element's own depth returns early and leaves the remaining arrays with
                ' their previous contents.
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_sfmsx = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_ssmrx = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_ssmsx = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_sfmry = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_sfmsy = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_ssmry = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_ssmsy = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_usns = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_usnu = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                ' The remaining nodes of this element are handed to XmlEsciDaElemento,
                ' together with the element's depth, before returning.
                XmlConv.XmlEsciDaElemento(rdr, depth)

                Return
            Loop While rdr.Depth > depth
        End Sub

        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' A prefix that is Nothing or empty gives the bare name. Otherwise the result is
            ' "prefix:" followed by the element name written by ConvertiInXml.
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModIperFond_RisEquilibrioRett"
            Else
                Return ns_prefix & ":" & "ModIperFond_RisEquilibrioRett"
            End If
        End Function
    End Class
    ''' <summary>
    ''' Classe per memorizzare i dati relativi ai risultati delle verifiche correnti circolari.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Friend Class RisEquilibrioCirc
        Implements ICloneable, IXmlConvertibile

        Private m_sfmr As Double()
        Private m_sfms As Double()
        Private m_ssmr As Double()
        Private m_ssms As Double()

        Private m_usns As Double()
        Private m_usnu As Double()

        Friend Sub New()
            ' Zero-length arrays, rather than Nothing, let DatiNumero, Equals and the XML
            ' writer run without null checks.
            ReDim m_sfmr(-1)
            ReDim m_sfms(-1)
            ReDim m_ssmr(-1)
            ReDim m_ssms(-1)

            ReDim m_usns(-1)
            ReDim m_usnu(-1)
        End Sub

        Friend Sub New(ByVal nr As Integer)
            ReDim m_sfmr(-1)
            ReDim m_sfms(-1)
            ReDim m_ssmr(-1)
            ReDim m_ssms(-1)

            ReDim m_usns(-1)
            ReDim m_usnu(-1)

            ' nr is the number of load cases, and nr = 0 gives empty arrays. Elements start at
            ' 0, so every factor reads 1 until it is set.
            ReDim m_sfmr(nr - 1)
            ReDim m_sfms(nr - 1)
            ReDim m_ssmr(nr - 1)
            ReDim m_ssms(nr - 1)
            ReDim m_usns(nr - 1)
            ReDim m_usnu(nr - 1)
        End Sub

        Friend Sub New(ByVal o As RisEquilibrioCirc)
            ReDim m_sfmr(-1)
            ReDim m_sfms(-1)
            ReDim m_ssmr(-1)
            ReDim m_ssms(-1)

            ReDim m_usns(-1)
            ReDim m_usnu(-1)

            ' Every array is sized from o.m_sfmr, so all six arrays of o must be at least that
            ' long. The constructors keep them equal in length.
            ReDim m_sfmr(o.m_sfmr.Length - 1)
            ReDim m_sfms(o.m_sfmr.Length - 1)
            ReDim m_ssmr(o.m_sfmr.Length - 1)
            ReDim m_ssms(o.m_sfmr.Length - 1)

            ReDim m_usns(o.m_sfmr.Length - 1)
            ReDim m_usnu(o.m_sfmr.Length - 1)
            ' Elements are copied one by one into newly allocated arrays. The copy shares no
            ' array with o, so later setter calls on one do not show in the other.
            For i As Integer = 0 To o.m_sfmr.Length - 1

                m_sfmr(i) = o.m_sfmr(i)
                m_sfms(i) = o.m_sfms(i)
                m_ssmr(i) = o.m_ssmr(i)
                m_ssms(i) = o.m_ssms(i)

                m_usns(i) = o.m_usns(i)
                m_usnu(i) = o.m_usnu(i)
            Next
        End Sub

        ''' <summary>
        ''' Accede al verticale trasferito in fondazione determinato col minimo
        ''' coefficiente di sicurezza([N*m]).
        ''' </summary>
        ''' <value>Verticale trasferito in fondazione.</value>
        ''' <remarks></remarks>
        Default Public Property FondMrib(ByVal i As Integer) As Double
            Get
                Return m_sfmr(i)
            End Get
            Set(ByVal Value As Double)
                m_sfmr(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Accede al momento del verticale trasferito in fondazione([N*m]).
        ''' </summary>
        ''' <value>Verticale trasferito in fondazione.</value>
        ''' <remarks></remarks>
        Public Property FondMsta(ByVal i As Integer) As Double
            Get
                Return m_sfms(i)
            End Get
            Set(ByVal Value As Double)
                m_sfms(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Accede al fattore di sicurezza del verticale trasferito in fondazione
        ''' determinato col minimo coefficiente di sicurezza.
        ''' </summary>
        ''' <value>FsM=Mru/Mso</value>
        ''' <remarks></remarks>
        Public ReadOnly Property FondMomFs(ByVal i As Integer) As Double
            Get
                ' A zero resisting moment returns 1 before the division. Cases built with
                ' New(nr) therefore read as satisfied until their values are set.
                If m_sfmr(i) = 0 Then Return 1

                ' Opposite signs, or a zero stabilising moment, give 0. Otherwise the factor
                ' is Msta/Mrib: for example, Msta 450 with Mrib 300 gives 1.5, which passes
                ' VerRibOk.
                If m_sfmr(i) * m_sfms(i) <= 0 Then
                    Return 0
                Else
                    Return m_sfms(i) / m_sfmr(i)
                End If

            End Get
        End Property


        ''' <summary>
        ''' Accede al verticale trasferito in testa palo determinato col minimo
        ''' coefficiente di sicurezza.
        ''' </summary>
        ''' <value>Verticale trasferito in testa palo.</value>
        ''' <remarks></remarks>
        Public Property SottMrib(ByVal i As Integer) As Double
            Get
                Return m_ssmr(i)
            End Get
            Set(ByVal Value As Double)
                m_ssmr(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Accede al momento verticale trasferito in testa palo([N*m]).
        ''' </summary>
        ''' <value>Verticale trasferito in testa palo.</value>
        ''' <remarks></remarks>
        Public Property SottMsta(ByVal i As Integer) As Double
            Get
                Return m_ssms(i)
            End Get
            Set(ByVal Value As Double)
                m_ssms(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Accede al fattore di sicurezza del verticale trasferito in 
        ''' testa palo determinato col minimo coefficiente di sicurezza.
        ''' </summary>
        ''' <value>FsM=Mru/Mso</value>
        ''' <remarks></remarks>
        Public ReadOnly Property SottMomFs(ByVal i As Integer) As Double
            Get
                ' These are the same rules as FondMomFs, applied to the sott pair m_ssmr and
                ' m_ssms.
                If m_ssmr(i) = 0 Then Return 1

                If m_ssmr(i) * m_ssms(i) <= 0 Then
                    Return 0
                Else
                    Return m_ssms(i) / m_ssmr(i)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Accede al carico verticale baricentrico unitario([N]).
        ''' </summary>
        ''' <value>Carico verticale baricentrico normalizzato alla base secondo Nrd=1.</value>
        ''' <remarks></remarks>
        Public Property SollNupl(ByVal i As Integer) As Double
            Get
                Return m_usnu(i)
            End Get
            Set(ByVal Value As Double)
                m_usnu(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Accede alla sollecitazione assiale baricentrica([N]).
        ''' </summary>
        ''' <value>Sollecitazione assiale baricentrica derivante dal calcolo della spinta del suolo.</value>
        ''' <remarks></remarks>
        Public Property SollNsta(ByVal i As Integer) As Double
            Get
                Return m_usns(i)
            End Get
            Set(ByVal Value As Double)
                m_usns(i) = Value
            End Set
        End Property

        ''' <summary>
        ''' Calcola il fattore di sicurezza sull'assiale.
        ''' </summary>
        ''' <value>Rapporto Nsta/(Nrd*Nupl).</value>
        ''' <remarks></remarks>
        Public ReadOnly Property SollNorFs(ByVal i As Integer) As Double
            Get
                ' These are the same zero and sign rules as the rectangular SollNorFs: Nupl 0
                ' gives 1, and opposite signs give 0.
                If m_usnu(i) = 0 Then Return 1
                If m_usnu(i) * m_usns(i) <= 0 Then
                    Return 0
                Else
                    Return m_usns(i) / m_usnu(i)
                End If

            End Get
        End Property

        Public ReadOnly Property DatiNumero() As Integer
            Get
                ' The count comes from m_sfmr alone. The constructors size all six arrays
                ' together, but after ConvertiDaXml the arrays take whatever lengths were read
                ' from the file.
                Return m_sfmr.Length
            End Get
        End Property

        ''' <summary>
        ''' Accede al verticale determinato col minimo
        ''' coefficiente di sicurezza.
        ''' </summary>
        ''' <value>Verticale determinato.</value>
        ''' <remarks>Il verticale trasferito in testa palo se sott e' vero, 
        ''' il verticale trasferito in fondazione se sott e' falso.</remarks>
        Public ReadOnly Property VerRibMrib(ByVal i As Integer, ByVal sott As Boolean) As Double
            Get
                ' With one moment pair per case there is no direction to choose, so sott
                ' simply picks the pair. The rectangular class instead takes the direction
                ' with the lower factor.
                Return If(sott _
                    , m_ssmr(i) _
                    , m_sfmr(i))
            End Get
        End Property

        ''' <summary>
        ''' Accede al momento del verticale determinato col minimo
        ''' coefficiente di sicurezza.
        ''' </summary>
        ''' <value>Verticale determinato.</value>
        ''' <remarks>Il verticale trasferito in testa palo se sott e' vero, 
        ''' il verticale trasferito in fondazione se sott e' falso.</remarks>
        Public ReadOnly Property VerRibMsta(ByVal i As Integer, ByVal sott As Boolean) As Double
            Get
                Return If(sott _
                    , m_ssms(i) _
                    , m_sfms(i))
            End Get
        End Property

        ''' <summary>
        ''' Indica se la verifica sul verticale determinato col minimo
        ''' coefficiente di sicurezza e' soddisfatta.
        ''' </summary>
        ''' <value>Vero se verificato.</value>
        ''' <remarks>Il verticale trasferito in testa palo se sott e' vero, 
        ''' il verticale trasferito in fondazione se sott e' falso.</remarks>
        Public ReadOnly Property VerRibOk(ByVal i As Integer, ByVal sott As Boolean) As Boolean
            Get
                Return VerRibFs(i, sott) >= 1
            End Get
        End Property


        ''' <summary>
        ''' Calcola il fattore di sicurezza sul momento.
        ''' </summary>
        ''' <value>Mrd/Msd.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerRibFs(ByVal i As Integer, ByVal sott As Boolean) As Double
            Get
                ' This uses the same sott switch as VerRibMrib and VerRibMsta, so the factor
                ' always matches the reported moments.
                Return If(sott _
                    , SottMomFs(i) _
                    , FondMomFs(i))
            End Get
        End Property

        ''' <summary>
        ''' Accede al carico verticale baricentrico unitario.
        ''' </summary>
        ''' <value>Carico verticale baricentrico determinato.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerSolNupl(ByVal i As Integer) As Double
            Get
                Return m_usnu(i)
            End Get
        End Property

        ''' <summary>
        ''' Accede la sollecitazione assiale baricentrica.
        ''' </summary>
        ''' <value>Sollecitazione assiale baricentrica determinata.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerSolNsta(ByVal i As Integer) As Double
            Get
                Return m_usns(i)
            End Get
        End Property

        ''' <summary>
        ''' Indica se la verifica sull'assiale e' soddisfatta.
        ''' </summary>
        ''' <value>Vero se verificato.</value>
        ''' <remarks>Riportato a titolo informativo.</remarks>
        Public ReadOnly Property VerSolOk(ByVal i As Integer) As Boolean
            Get
                Return VerSolFs(i) >= 1
            End Get
        End Property

        ''' <summary>
        ''' Calcola il fattore di sicurezza sull'assiale.
        ''' </summary>
        ''' <value>Nrd/Nsd.</value>
        ''' <remarks></remarks>
        Public ReadOnly Property VerSolFs(ByVal i As Integer) As Double
            Get
                Return SollNorFs(i)
            End Get
        End Property


        Private Function Clone1() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' The copy is made by the copy constructor; see there for what is duplicated.
        ''' </summary>
        Public Shadows Function Clone() As RisEquilibrioCirc
            Return (New RisEquilibrioCirc(Me))
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) Then Return False
            If Not (TypeOf obj Is RisEquilibrioCirc) Then Return False
            Dim altro As RisEquilibrioCirc = DirectCast(obj, RisEquilibrioCirc)
            If m_sfmr.Length <> altro.m_sfmr.Length Then Return False
            For i As Integer = 0 To m_sfmr.Length - 1
                If m_sfmr(i) <> altro.m_sfmr(i) Then Return False
            Next
            If m_sfms.Length <> altro.m_sfms.Length Then Return False
            For i As Integer = 0 To m_sfms.Length - 1
                If m_sfms(i) <> altro.m_sfms(i) Then Return False
            Next
            If m_ssmr.Length <> altro.m_ssmr.Length Then Return False
            For i As Integer = 0 To m_ssmr.Length - 1
                If m_ssmr(i) <> altro.m_ssmr(i) Then Return False
            Next
            If m_ssms.Length <> altro.m_ssms.Length Then Return False
            For i As Integer = 0 To m_ssms.Length - 1
                If m_ssms(i) <> altro.m_ssms(i) Then Return False
            Next

            If m_usns.Length <> altro.m_usns.Length Then Return False
            For i As Integer = 0 To m_usns.Length - 1
                If m_usns(i) <> altro.m_usns(i) Then Return False
            Next


            If m_usnu.Length <> altro.m_usnu.Length Then Return False
            For i As Integer = 0 To m_usnu.Length - 1
                If m_usnu(i) <> altro.m_usnu(i) Then Return False
            Next

            Return True
        End Function

        Public Overloads Shared Operator =(ByVal a As RisEquilibrioCirc, ByVal b As RisEquilibrioCirc) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Overloads Shared Operator <>(ByVal a As RisEquilibrioCirc, ByVal b As RisEquilibrioCirc) As Boolean
            Return Not (a = b)
        End Operator

        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModIperFond_RisEquilibrioCirc", ns_uri) 'elemento
            wrt.WriteAttributeString("versione", ns_uri, "1.0") 'attributo versione

            ' These six arrays, in this order, make up the file format. ConvertiDaXml reads
            ' them back by position.
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sfmr)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_sfms)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_ssmr)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_ssms)

            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_usns)
            XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_usnu)
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModIperFond_RisEquilibrioCirc" Then Throw New ErrXmlConvNomeElementoException("ModIperFond_RisEquilibrioCirc", rdr.LocalName)

            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModIperFond_RisEquilibrioCirc", "versione")

            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModIperFond_RisEquilibrioCirc", rdr.Value)

            Dim ver As Double = XmlConvert.ToDouble(rdr.Value)

            rdr.MoveToElement()
            Dim depth As Integer = rdr.Depth

            rdr.Read()
            If rdr.Depth <= depth Then Return

            Do
                If rdr.NodeType <> XmlNodeType.Element Then
                    rdr.Read()
                    Continue Do
                End If


                ' Arrays are read back in the order ConvertiInXml writes them. The same
                ' early-return and skip rules as in RisEquilibrioRett apply.
                m_sfmr = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_sfms = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_ssmr = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_ssms = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop


                m_usns = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                Do Until rdr.NodeType = XmlNodeType.Element
                    rdr.Read()
                    If rdr.Depth <= depth Then Return
                Loop

                m_usnu = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                XmlConv.XmlEsciDaElemento(rdr, depth)

                Return
            Loop While rdr.Depth > depth
        End Sub

        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' As in RisEquilibrioRett, the result must stay in step with the name written and
            ' checked by the XML methods.
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModIperFond_RisEquilibrioCirc"
            Else
                Return ns_prefix & ":" & "ModIperFond_RisEquilibrioCirc"
            End If
        End Function
    End Class

    <Serializable()> _
    Partial Friend Class RisEquilibrio
        Implements ICloneable, IXmlConvertibile


        ''' <summary>
        ''' Inizializza l'oggetto.
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub New()
            m_ver = Nothing
            m_vec = Nothing
        End Sub

        ''' <summary>
        ''' The parts are stored by reference, not copied, so later changes to ver or vec show
        ''' through this object.
        ''' </summary>
        Friend Sub New(ByVal ver As RisEquilibrioRett, ByVal vec As RisEquilibrioCirc)
            m_ver = ver
            m_vec = vec
        End Sub

        ''' <summary>
        ''' Restituisce o assegna l'oggetto che contiene i dati della fondazione
        ''' in caso di verifica rettangolare con sezione piena.
        ''' </summary>
        ''' <value>Oggetto che incapsula i dati.</value>
        ''' <returns>Oggetto che incapsula i dati.</returns>
        ''' <remarks>Si noti che il fatto che i dati siano rettangolari vuol dire che l'area utile 
        ''' e' rettangolare e la sezione e' piena.</remarks>
        Friend Property DatiFondSupVerEquRett() As RisEquilibrioRett
            Get
                Return m_ver
            End Get
            Set(ByVal value As RisEquilibrioRett)
                m_ver = value
            End Set
        End Property

        ''' <summary>
        ''' Restituisce o assegna l'oggetto che contiene i dati della fondazione
        ''' in caso di verifica rettangolare con sezione piena o circolare cava.
        ''' In caso di verifica rettangolare i dati deveono venire forniti in formato circolare.
        ''' </summary>
        ''' <value>Oggetto che incapsula i dati.</value>
        ''' <returns>Oggetto che incapsula i dati.</returns>
        ''' <remarks></remarks>
        Friend Property DatiFondSupVerEquCirc() As RisEquilibrioCirc
            Get
                Return m_vec
            End Get
            Set(ByVal value As RisEquilibrioCirc)
                m_vec = value
            End Set
        End Property

        ''' <summary>
        ''' Verifica l'uguaglianze tra due oggetti. 
        ''' </summary>
        ''' <param name="obj">Oggetto da confrontare.</param>
        ''' <returns>Vero se l'oggetto e' uguale a questo.</returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is RisEquilibrio Then Return False
            Dim altro As RisEquilibrio = DirectCast(obj, RisEquilibrio)
            '--------------------------------------
            If Not Object.Equals(m_ver, altro.m_ver) Then Return False
            If Not Object.Equals(m_vec, altro.m_vec) Then Return False

            Return True
            '---------------------------------------
        End Function

        Private Function Clone1() As Object Implements ICloneable.Clone
            Return Clone()
        End Function
        Public Shadows Function Clone() As RisEquilibrio
            Dim altro As RisEquilibrio = DirectCast(MemberwiseClone(), RisEquilibrio)
            '----------------------------------------------------------------------
            altro.m_ver = Nothing
            If m_ver IsNot Nothing Then altro.m_ver = m_ver.Clone()

            altro.m_vec = Nothing
            If m_vec IsNot Nothing Then altro.m_vec = m_vec.Clone()

            Return altro
            '----------------------------------------------------------------------
        End Function

        Friend Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModIperFond_RisEquilibrio", ns_uri) 'elemento
            wrt.WriteAttributeString("versione", ns_uri, "1.0") 'attributo versione


            ' These flags record which parts are present, since an absent part writes no child
            ' element. XmlConvert writes each flag as "true" or "false".
            wrt.WriteAttributeString("vernull", ns_uri, XmlConvert.ToString(m_ver Is Nothing)) 'attributo flag stato
            wrt.WriteAttributeString("vecnull", ns_uri, XmlConvert.ToString(m_vec Is Nothing)) 'attributo flag stato
            ' Children are written rectangular first, then circular, so a reader must expect
            ' them in that order.
            If m_ver IsNot Nothing Then m_ver.ConvertiInXml(wrt, ns_uri)
            If m_vec IsNot Nothing Then m_vec.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub

    End Class

End Class
