' Four sealed exception types for XML conversion errors, all deriving from ErrXmlConvException.
' Each constructor passes its arguments to the matching Err.StringaErrXmlConv function to build
' the base message text, then copies them into private fields.
Imports System
Public NotInheritable Class ErrXmlConvVersioneException
  Inherits ErrXmlConvException
  Private m_ne, m_v As String

  Public Sub New(ByVal nome_ele As String, ByVal versione As String)
    ' The message is built inside the MyBase.New call because Visual Basic requires that call to
    ' be the constructor's first statement, so fields can only be set afterwards.
    MyBase.New(Err.StringaErrXmlConvVersione(nome_ele, versione))
    Me.m_v = versione
  End Sub

End Class '-END-NotInheritable Class ErrXmlConvVersioneException


Public NotInheritable Class ErrXmlConvNomeElementoException
  Inherits ErrXmlConvException
  Private m_ne, m_nf As String

  Public Sub New(ByVal nome_ele As String, ByVal nome_fornito As String)
    ' Both names go to the message function in the same order the constructor receives them.
    MyBase.New(Err.StringaErrXmlConvNomeElemento(nome_ele, nome_fornito))
    Me.m_ne = nome_ele : Me.m_nf = nome_fornito
  End Sub

End Class '-END-NotInheritable Class ErrXmlConvNomeElementoException


Public NotInheritable Class ErrXmlConvElementoMancanteException
  Inherits ErrXmlConvException
  Private m_ne As String

  Public Sub New(ByVal nome_ele As String)
    MyBase.New(Err.StringaErrXmlConvElementoMancante(nome_ele))
    Me.m_ne = nome_ele
  End Sub

End Class '-END-NotInheritable Class ErrXmlConvElementoMancanteException


Public NotInheritable Class ErrXmlConvAttributoMancanteException
  Inherits ErrXmlConvException
  Private m_ne, m_na As String

  Public Sub New(ByVal nome_ele As String, ByVal nome_attr As String)
    ' The attribute name is passed along with its element name, so the message can identify the
    ' attribute by element.
    MyBase.New(Err.StringaErrXmlConvAttributoMancante(nome_ele, nome_attr))
    Me.m_ne = nome_ele : Me.m_na = nome_attr
  End Sub

End Class '-END-NotInheritable Class ErrXmlConvAttributoMancanteException
