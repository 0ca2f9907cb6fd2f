Imports System.Xml

''' <summary>
''' Base of the results of every model (ModXxxRisultati). Results are valid after a successful
''' calculation, and stay valid while neither the linked data nor the calculation options change.
''' </summary>
<Serializable()>
Public MustInherit Class ModRisultati
    Implements ICloneable, IXmlConvertibile

    Private m_val As Boolean = False
    Private m_nmod_dati As Integer
    Private m_nmod_opz As Integer

    ''' <summary>
    ''' Fields common to all results (their validity), written by the derived class as a child
    ''' element of its own XML element. It reads and writes the fields of the results it belongs
    ''' to.
    ''' </summary>
    Public NotInheritable Class Campi
        Implements IXmlConvertibile

        Private ReadOnly m_ris As ModRisultati

        Friend Sub New(ByVal ris As ModRisultati)
            m_ris = ris
        End Sub

        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModRisultati", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("validi", ns_uri, XmlConvert.ToString(m_ris.Validi))
            wrt.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Results saved as valid are valid for the data and options read before them.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModRisultati" Then Throw New ErrXmlConvNomeElementoException("ModRisultati", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModRisultati", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModRisultati", rdr.Value)
            If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "validi" Then Throw New ErrXmlConvAttributoMancanteException("ModRisultati", "validi")
            If XmlConvert.ToBoolean(rdr.Value) Then
                m_ris.Convalida()
            Else
                m_ris.Invalida()
            End If
            ' Leaves the reader on the node after the element.
            rdr.Skip()
        End Sub
    End Class

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' The data the results are computed from.
    ''' </summary>
    Protected MustOverride ReadOnly Property DatiCollegati() As ModDati

    ''' <summary>
    ''' The options the results are computed with.
    ''' </summary>
    Protected MustOverride ReadOnly Property OpzioniCollegate() As ModOpzioni

    ''' <summary>
    ''' True when the results come from a successful calculation of the current data and
    ''' calculation options.
    ''' </summary>
    Public ReadOnly Property Validi() As Boolean
        Get
            If Not m_val Then Return False
            Dim d As ModDati = DatiCollegati
            Dim o As ModOpzioni = OpzioniCollegate
            If d Is Nothing OrElse o Is Nothing Then Return False
            Return d.NumeroModifiche = m_nmod_dati AndAlso o.NumeroModificheCalcolo = m_nmod_opz
        End Get
    End Property

    ''' <summary>
    ''' Marks the results as computed from the current data and options.
    ''' </summary>
    Friend Sub Convalida()
        Dim d As ModDati = DatiCollegati
        Dim o As ModOpzioni = OpzioniCollegate
        m_val = d IsNot Nothing AndAlso o IsNot Nothing
        If Not m_val Then Return
        m_nmod_dati = d.NumeroModifiche
        m_nmod_opz = o.NumeroModificheCalcolo
    End Sub

    Friend Sub Invalida()
        m_val = False
    End Sub

    ''' <summary>
    ''' Results changed by hand are no longer those of a calculation.
    ''' </summary>
    Protected Sub SegnalaModifica()
        m_val = False
    End Sub

    Public MustOverride Function Clone() As ModRisultati

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ConvertiDerivataInXml(wrt, ns_uri, New Campi(Me))
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ConvertiDerivataDaXml(rdr, ns_uri, New Campi(Me))
    End Sub

    Protected MustOverride Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    Protected MustOverride Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    ''' <summary>
    ''' The derived classes call this first and then compare their own fields.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not TypeOf obj Is ModRisultati Then Return False
        Return Validi = DirectCast(obj, ModRisultati).Validi
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

End Class
