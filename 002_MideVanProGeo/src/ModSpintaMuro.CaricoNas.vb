' Models a distributed load on the ground behind the wall, nested in the wall thrust model beside
' an enum of calculation methods. The load is an active flag, an offset and a length measured
' along the inclined surface, and pressures at its start and end. Its end points are found from
' mur.PuntoSuperioreMonte along the inclination of str. Pressione passes both points, both
' pressures and the wall height to Geo.PressMuroCaricoNas to get the pressure at (x, z). The five
' fields are copied memberwise, compared one by one, and round-tripped through one XML element
' that carries a version attribute.
Option Strict On
Option Explicit On

Imports MideVan.Base

Partial Public NotInheritable Class ModSpintaMuro
    Inherits ModModello

    <Serializable>
    Public Enum ModMetodo
        DMLLPP13mar88
        En1997p1
        Opcm3274
        En1998p5
    End Enum

    Partial Friend Class ModCaricoNas
        Implements ICloneable
        Implements IXmlConvertibile

        ''' <summary>
        ''' When False, Pressione returns 0 whatever the other fields hold, but the flag is still
        ''' compared and serialized.
        ''' </summary>
        Private m_a As Boolean
        ''' <summary>
        ''' m_dm is the offset from PuntoSuperioreMonte to the start of the load and m_la its
        ''' length, both measured along the surface direction.
        ''' </summary>
        Private m_dm As Double, m_la As Double
        ''' <summary>
        ''' Pressures at the start (m_q0) and end (m_q1) of the load.
        ''' </summary>
        Private m_q0 As Double, m_q1 As Double

        Friend Property PresInizio() As Double
            Get
                Return m_q0
            End Get
            Set(ByVal q0 As Double)
                m_q0 = q0
            End Set
        End Property

        Friend Property PresFine() As Double
            Get
                Return m_q1
            End Get
            Set(ByVal q1 As Double)
                m_q1 = q1
            End Set
        End Property

        Friend ReadOnly Property PresMedia() As Double
            Get
                ' 1 / 2 is floating-point division in VB, so this is the true average; for example
                ' q0 = 10 and q1 = 20 give 15.
                Return 1 / 2 * (m_q0 + m_q1)
            End Get
        End Property

        Friend Function PuntoInizio(ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As G2dPunto

            Dim alfa As Double

            alfa = str.StrInclinazioneRad

            ' A horizontal vector of length m_dm, turned by the surface inclination, places the
            ' start m_dm along the surface; with dm = 2 and alfa = 0 it lies 2 units along x from
            ' PuntoSuperioreMonte.
            Dim vet As New G2dVettore(m_dm, 0)
            vet.Ruota(alfa)
            Dim pt As New G2dPunto(mur.PuntoSuperioreMonte(), vet)

            PuntoInizio = pt

        End Function

        Friend Function PuntoFine(ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As G2dPunto

            Dim alfa As Double

            alfa = str.StrInclinazioneRad

            ' Same construction with length m_dm + m_la, so the segment from PuntoInizio to here
            ' has length m_la along the same direction.
            Dim vet As New G2dVettore(m_dm + m_la, 0)
            vet.Ruota(alfa)
            Dim pt As New G2dPunto(mur.PuntoSuperioreMonte(), vet)

            PuntoFine = pt

        End Function

        Friend Function PuntoMedio(ByVal mur As ModMuro, ByVal str As GeoStrPiana2d) As G2dPunto

            ' A parameter of 0.5 picks the halfway point; both ends are recomputed on each call.
            Return G2d.PuntoMedio(PuntoInizio(mur, str), PuntoFine(mur, str), 0.5)

        End Function

        Friend Function Pressione(ByVal mur As ModMuro, ByVal str As GeoStrPiana2d, ByVal x As Double, ByVal z As Double) As Double

            If Not m_a Then Return 0

            Dim pi As G2dPunto, pf As G2dPunto

            pi = PuntoInizio(mur, str)
            pf = PuntoFine(mur, str)

            ' The end points are recomputed from the current wall and surface on each call, so
            ' they follow any change in mur or str.
            Pressione = Geo.PressMuroCaricoNas(m_q0, pi.x, pi.y, m_q1, pf.x, pf.y, mur.Altezza, x, z)

        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim caru As ModCaricoNas

            If obj Is Nothing Then Return False
            If Not (TypeOf (obj) Is ModCaricoNas) Then Return False

            caru = DirectCast(obj, ModCaricoNas)

            ' Doubles are compared exactly, so values that differ only by rounding make the
            ' objects unequal.
            If m_a <> caru.m_a Then Return False
            If m_dm <> caru.m_dm Then Return False
            If m_la <> caru.m_la Then Return False
            If m_q0 <> caru.m_q0 Then Return False
            If m_q1 <> caru.m_q1 Then Return False

            Return True
        End Function

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Me.Clone()
        End Function

        Friend Shadows Function Clone() As ModCaricoNas
            ' Every field is a value type, so the memberwise copy shares no state with the
            ' original.
            Return DirectCast(Me.MemberwiseClone, ModCaricoNas)
        End Function

        Friend Overloads Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

            wrt.WriteStartElement("ModSpintaMuro_ModCaricoNas", ns_uri)

            ' ConvertiDaXml requires versione to be the first attribute, so it must be written
            ' before the others.
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("a", ns_uri, Xml.XmlConvert.ToString(m_a))
            wrt.WriteAttributeString("dm", ns_uri, Xml.XmlConvert.ToString(m_dm))
            wrt.WriteAttributeString("la", ns_uri, Xml.XmlConvert.ToString(m_la))
            wrt.WriteAttributeString("q0", ns_uri, Xml.XmlConvert.ToString(m_q0))
            wrt.WriteAttributeString("q1", ns_uri, Xml.XmlConvert.ToString(m_q1))

            wrt.WriteEndElement()

        End Sub
        Private Sub IXmlConvertibile_ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            Call ConvertiInXml(wrt, ns_uri)
        End Sub

        Friend Overloads Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

            Dim nome As String

            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse
               rdr.LocalName <> "ModSpintaMuro_ModCaricoNas" Then
                Throw New ErrXmlConvNomeElementoException("ModSpintaMuro_ModCaricoNas", rdr.LocalName)
            End If

            ' The version is read only from the first attribute; an element whose first attribute
            ' is anything else is rejected.
            If Not rdr.MoveToFirstAttribute OrElse
               rdr.LocalName <> "versione" Then
                Throw New ErrXmlConvAttributoMancanteException("ModSpintaMuro_ModCaricoNas", "versione")
            End If

            Select Case rdr.Value
                Case "1.0"

                Case Else
                    Throw New ErrXmlConvVersioneException("ModSpintaMuro_ModCaricoNas", rdr.Value)

            End Select

            ' Unknown attributes are ignored, and any that are absent leave their fields
            ' unchanged.
            While rdr.MoveToNextAttribute()
                nome = rdr.LocalName
                Select Case nome
                    Case "a"
                        m_a = Xml.XmlConvert.ToBoolean(rdr.Value)
                    Case "dm"
                        m_dm = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "la"
                        m_la = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "q0"
                        m_q0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "q1"
                        m_q1 = Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            End While

            ' Advances the reader past this element so the caller resumes at the following node.
            rdr.Skip()

        End Sub
        Private Sub IXmlConvertibile_ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            Call ConvertiDaXml(rdr, ns_uri)
        End Sub

        Friend Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

            ' A null or empty prefix gives the bare name; otherwise the result has the form
            ' prefix:ModSpintaMuro_ModCaricoNas.
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "ModSpintaMuro_ModCaricoNas"
            Else
                Return ns_prefix & ":" & "ModSpintaMuro_ModCaricoNas"
            End If
        End Function
    End Class

End Class
