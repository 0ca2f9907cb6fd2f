Imports System.Xml

''' <summary>
''' Base of the data of every model (ModXxxDati). Each property setter of a derived class calls
''' SegnalaModifica and then ControllaDatoInserito: the first counts the change, so results
''' computed from earlier data stop being valid; the second checks the whole data set and throws
''' the error of the first problem found, while ControllaOgniDatoInserito is True. A value that
''' makes valid data invalid is refused: the data are read back as they were before it.
''' </summary>
<Serializable()>
Public MustInherit Class ModDati
    Implements ICloneable, IXmlConvertibile, IErrAutoDiagnosi

    Private m_codi As Boolean = True
    Private m_nmod As Integer = 0
    ' The data as last found valid, in XML, and their number of changes then.
    Private m_acc As String = Nothing
    Private m_nmod_acc As Integer = 0

    ''' <summary>
    ''' Fields common to all model data, written by the derived class as a child element of its
    ''' own XML element.
    ''' </summary>
    <Serializable()>
    Public NotInheritable Class Campi
        Implements IXmlConvertibile

        Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("ModDati", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteEndElement()
        End Sub

        Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModDati" Then Throw New ErrXmlConvNomeElementoException("ModDati", rdr.LocalName)
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModDati", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModDati", rdr.Value)
            ' Leaves the reader on the node after the element.
            rdr.Skip()
        End Sub
    End Class

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' When False, setters store values without checking them; imports turn it off while the
    ''' data pass through incomplete states and on again at the end.
    ''' </summary>
    Public Property ControllaOgniDatoInserito() As Boolean
        Get
            Return m_codi
        End Get
        Set(ByVal value As Boolean)
            m_codi = value
            If m_codi Then Accetta()
        End Set
    End Property

    ''' <summary>
    ''' Number of changes signalled since creation; results keep the value they were computed
    ''' with.
    ''' </summary>
    Friend ReadOnly Property NumeroModifiche() As Integer
        Get
            Return m_nmod
        End Get
    End Property

    Protected Sub SegnalaModifica()
        m_nmod += 1
    End Sub

    ''' <summary>
    ''' Checks the data after a value was entered. When they were valid just before, the value is
    ''' refused: the data are read back as they were and the first error found is thrown as the
    ''' matching ErrXxxException. Data already not valid (read, pasted or imported so) take the
    ''' value with no error, as the check cannot tell which value is at fault (Calcola reports it);
    ''' new data, before their first valid change, keep it and throw.
    ''' </summary>
    Protected Sub ControllaDatoInserito()
        If Not m_codi Then Return
        Dim prima As String = If(m_nmod_acc = m_nmod - 1, m_acc, Nothing)
        Try
            EseguiControllo(New ErrAscoltaEccezione())
        Catch ex As ErrDatoInadattoException When prima IsNot Nothing
            Using rdr As XmlReader = XmlReader.Create(New IO.StringReader(prima))
                rdr.MoveToContent()
                ConvertiDaXml(rdr, String.Empty)
            End Using
            Throw
        Catch ex As ErrDatoInadattoException When m_acc IsNot Nothing
            Return
        End Try
        Conserva()
    End Sub

    ''' <summary>
    ''' Keeps the data, when they are valid, as those a refused value goes back to.
    ''' </summary>
    Private Sub Accetta()
        If Controlla() = 0 Then Conserva()
    End Sub

    ''' <summary>
    ''' Keeps the data, which have just passed the check, as those a refused value goes back to.
    ''' </summary>
    Private Sub Conserva()
        Dim sb As New Text.StringBuilder()
        ' The writer of the program's own files (XmlFileSalvaApri), which takes the names they hold.
        Using wrt As New XmlTextWriter(New IO.StringWriter(sb))
            ConvertiInXml(wrt, String.Empty)
        End Using
        m_acc = sb.ToString()
        m_nmod_acc = m_nmod
    End Sub

    ''' <summary>
    ''' Reports every problem of the data to aee.
    ''' </summary>
    Protected MustOverride Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

    ''' <summary>
    ''' Returns the number of problems found; they are not reported anywhere.
    ''' </summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Return Controlla(Nothing)
    End Function

    ''' <summary>
    ''' Reports the problems of the data to aee (which may be Nothing) and returns their number.
    ''' </summary>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        Dim cnt As New ModContaErrori(aee)
        EseguiControllo(cnt)
        Return cnt.NumeroErrori
    End Function

    Public MustOverride Function Clone() As ModDati

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ConvertiDerivataInXml(wrt, ns_uri, New Campi())
    End Sub

    ''' <summary>
    ''' Reading replaces the data, so it counts as one change.
    ''' </summary>
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ConvertiDerivataDaXml(rdr, ns_uri, New Campi())
        SegnalaModifica()
        Accetta()
    End Sub

    Protected MustOverride Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    Protected MustOverride Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    ''' <summary>
    ''' The derived classes call this first and then compare their own fields.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return obj IsNot Nothing AndAlso TypeOf obj Is ModDati
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

End Class
