Imports System.Xml

''' <summary>
''' Base of the options of every model (ModXxxOpzioni): drawing options, which change only the
''' drawing, and calculation options, whose setters call SegnalaModificaOpzioniCalcolo so that
''' results computed with the earlier values stop being valid.
''' </summary>
<Serializable()>
Public MustInherit Class ModOpzioni
    Implements ICloneable, IXmlConvertibile, IErrAutoDiagnosi

    Private m_nmodcal As Integer = 0

    ''' <summary>
    ''' Fields common to all model options, written by the derived class as a child element of
    ''' its own XML element.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class Campi
        Implements IXmlConvertibile

        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModOpzioni", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModOpzioni" Then Throw New ErrXmlConvNomeElementoException("ModOpzioni", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModOpzioni", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModOpzioni", rdr.Value)
            ' Leaves the reader on the node after the element.
            rdr.Skip()
        End Sub
    End Class

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Number of changes of the calculation options; results keep the value they were computed
    ''' with.
    ''' </summary>
    Friend ReadOnly Property NumeroModificheCalcolo() As Integer
        Get
            Return m_nmodcal
        End Get
    End Property

    ''' <summary>
    ''' A change of an option used by the calculation.
    ''' </summary>
    Protected Sub SegnalaModificaOpzioniCalcolo()
        m_nmodcal += 1
    End Sub

    ''' <summary>
    ''' Sets every option to its default.
    ''' </summary>
    Public MustOverride Sub ReimpostaValori()

    ''' <summary>
    ''' Reads the options from a parameter set (the program's global parameters). A problem is
    ''' reported to aee; with aee Nothing it is thrown.
    ''' </summary>
    Public Sub LeggiValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        If aee Is Nothing Then aee = New ErrAscoltaEccezione()
        EseguiLetturaValori(prm, aee)
        SegnalaModificaOpzioniCalcolo()
    End Sub

    Protected MustOverride Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)

    Protected MustOverride Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)

    Protected MustOverride Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

    ''' <summary>
    ''' Returns the number of problems found; they are not reported anywhere.
    ''' </summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Return Controlla(Nothing)
    End Function

    ''' <summary>
    ''' Reports the problems of the options to aee (which may be Nothing) and returns their
    ''' number.
    ''' </summary>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        Dim cnt As New ModContaErrori(aee)
        EseguiControllo(cnt)
        Return cnt.NumeroErrori
    End Function

    Public MustOverride Function Clone() As ModOpzioni

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ConvertiDerivataInXml(wrt, ns_uri, New Campi())
    End Sub

    ''' <summary>
    ''' Reading replaces the options, so it counts as a change of the calculation options.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ConvertiDerivataDaXml(rdr, ns_uri, New Campi())
        SegnalaModificaOpzioniCalcolo()
    End Sub

    Protected MustOverride Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    Protected MustOverride Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    ''' <summary>
    ''' The derived classes call this first and then compare their own fields.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return obj IsNot Nothing AndAlso TypeOf obj Is ModOpzioni
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

End Class
