Option Explicit On
Imports System.Math
Imports System.Xml

''' <summary>
''' Geometria piana: tipi e funzioni sui punti, vettori, segmenti, rette, raggi, archi, cerchi e
''' poligoni del piano (le figure G2d* ne fanno uso). Gli enumerati degli allineamenti e degli assi
''' sono quelli del modulo G3d.
''' </summary>
Public Module G2d

#Region " Tipi "
    ''' <summary>Forma di una sezione o di un'impronta</summary>
    ''' <remarks>Rettangolo/Ret e Cerchio/Cer sono altri nomi degli stessi valori</remarks>
    <System.Serializable()> Public Enum Forma As Integer
        Rettangolare = 0
        Circolare = 1
        Quadrata = 2
        Rettangolo = Rettangolare
        Ret = Rettangolare
        Cerchio = Circolare
        Cer = Circolare
    End Enum

    ''' <summary>Allineamento di un oggetto piano (testo, casella) rispetto al suo punto di riferimento</summary>
    <System.Serializable()> Public Structure Allineamento
        Implements System.ICloneable
        Implements IXmlConvertibile
        Implements IEquatable(Of Allineamento)

        Private m_ao As AllinOriz
        Private m_av As AllinVert

        Public Sub New(ao As AllinOriz, av As AllinVert)
            m_ao = ao
            m_av = av
        End Sub

        Property AllinOr As AllinOriz
            Get
                Return m_ao
            End Get
            Set
                m_ao = Value
            End Set
        End Property

        Property AllinVe As AllinVert
            Get
                Return m_av
            End Get
            Set
                m_av = Value
            End Set
        End Property

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        Public Function Clone() As Allineamento
            Return New Allineamento(m_ao, m_av)
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is Allineamento Then Return False
            Return Equals(DirectCast(obj, Allineamento))
        End Function

        Public Overloads Function Equals(a As Allineamento) As Boolean Implements IEquatable(Of Allineamento).Equals
            Return Me.m_ao = a.m_ao AndAlso Me.m_av = a.m_av
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return CInt(m_ao) * 3 + CInt(m_av)
        End Function

        Public Overloads Shared Operator =(a As Allineamento, b As Allineamento) As Boolean
            Return a.Equals(b)
        End Operator

        Public Overloads Shared Operator <>(a As Allineamento, b As Allineamento) As Boolean
            Return Not (a = b)
        End Operator

        Public Sub ConvertiInXml(wrt As System.Xml.XmlWriter, ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("G2d_Allineamento", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("ao", ns_uri, XmlConvert.ToString(CInt(m_ao)))
            wrt.WriteAttributeString("av", ns_uri, XmlConvert.ToString(CInt(m_av)))
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(rdr As System.Xml.XmlReader, ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "G2d_Allineamento" Then Throw New ErrXmlConvNomeElementoException("G2d_Allineamento", rdr.LocalName)
            If (rdr.MoveToFirstAttribute) AndAlso rdr.LocalName = "versione" Then
                If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("G2d_Allineamento", rdr.Value)
            Else
                Throw New ErrXmlConvAttributoMancanteException("G2d_Allineamento", "versione")
            End If
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "ao" : m_ao = CType(XmlConvert.ToInt32(rdr.Value), AllinOriz)
                    Case "av" : m_av = CType(XmlConvert.ToInt32(rdr.Value), AllinVert)
                End Select
            Loop
            rdr.Skip()
        End Sub

        Public Shared Function NomeElementoXml(ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "G2d_Allineamento"
            Return ns_prefix & ":G2d_Allineamento"
        End Function

        Public Shared ReadOnly Property Centrato As Allineamento
            Get
                Return New Allineamento(AllinOriz.Centro, AllinVert.Centro)
            End Get
        End Property
        Public Shared ReadOnly Property CentroSinistra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Sinistra, AllinVert.Centro)
            End Get
        End Property
        Public Shared ReadOnly Property CentroDestra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Destra, AllinVert.Centro)
            End Get
        End Property
        Public Shared ReadOnly Property SopraCentro As Allineamento
            Get
                Return New Allineamento(AllinOriz.Centro, AllinVert.Sopra)
            End Get
        End Property
        Public Shared ReadOnly Property SopraSinistra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sopra)
            End Get
        End Property
        Public Shared ReadOnly Property SopraDestra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Destra, AllinVert.Sopra)
            End Get
        End Property
        Public Shared ReadOnly Property SottoCentro As Allineamento
            Get
                Return New Allineamento(AllinOriz.Centro, AllinVert.Sotto)
            End Get
        End Property
        Public Shared ReadOnly Property SottoSinistra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Sinistra, AllinVert.Sotto)
            End Get
        End Property
        Public Shared ReadOnly Property SottoDestra As Allineamento
            Get
                Return New Allineamento(AllinOriz.Destra, AllinVert.Sotto)
            End Get
        End Property
    End Structure

    ''' <summary>Margini interni di un rettangolo (casella di testo)</summary>
    <System.Serializable()> Public Structure MarginiRett
        Implements IEquatable(Of MarginiRett)

        Private m_sin As Double
        Private m_des As Double
        Private m_sup As Double
        Private m_inf As Double

        ''' <summary>Margini tutti uguali a m</summary>
        Public Sub New(m As Double)
            m_sin = m : m_des = m : m_sup = m : m_inf = m
        End Sub

        Public Sub New(sin As Double, des As Double, sup As Double, inf As Double)
            m_sin = sin : m_des = des : m_sup = sup : m_inf = inf
        End Sub

        Public Shared ReadOnly Property Zero As MarginiRett
            Get
                Return New MarginiRett(0.0)
            End Get
        End Property

        Public Shared Function Uguali(m As Double) As MarginiRett
            Return New MarginiRett(m)
        End Function

        ''' <summary>Margini orizzontali (sinistro e destro) mo, verticali (superiore e inferiore) mv</summary>
        Public Shared Function ACoppie(mo As Double, mv As Double) As MarginiRett
            Return New MarginiRett(mo, mo, mv, mv)
        End Function

        Public Property Sinistro As Double
            Get
                Return m_sin
            End Get
            Set(value As Double)
                m_sin = value
            End Set
        End Property
        Public Property Destro As Double
            Get
                Return m_des
            End Get
            Set(value As Double)
                m_des = value
            End Set
        End Property
        Public Property Superiore As Double
            Get
                Return m_sup
            End Get
            Set(value As Double)
                m_sup = value
            End Set
        End Property
        Public Property Inferiore As Double
            Get
                Return m_inf
            End Get
            Set(value As Double)
                m_inf = value
            End Set
        End Property

        Public Sub Scala(f As Double)
            m_sin *= f : m_des *= f : m_sup *= f : m_inf *= f
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            If Not TypeOf obj Is MarginiRett Then Return False
            Return Equals(DirectCast(obj, MarginiRett))
        End Function

        Public Overloads Function Equals(m As MarginiRett) As Boolean Implements IEquatable(Of MarginiRett).Equals
            Return m_sin = m.m_sin AndAlso m_des = m.m_des AndAlso m_sup = m.m_sup AndAlso m_inf = m.m_inf
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_sin.GetHashCode() Xor m_des.GetHashCode() Xor m_sup.GetHashCode() Xor m_inf.GetHashCode()
        End Function

        Public Shared Operator =(a As MarginiRett, b As MarginiRett) As Boolean
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(a As MarginiRett, b As MarginiRett) As Boolean
            Return Not a.Equals(b)
        End Operator
    End Structure
#End Region

End Module
