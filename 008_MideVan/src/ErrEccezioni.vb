''' <summary>
''' Exception types for unsuitable data, missing data, undetermined results and binary or XML
''' conversion failures, all derived from ApplicationException. ErrDatoInadattoException is the base
''' of the unsuitable-data family: each subclass builds its message with the matching Stringa
''' function of the Err module, so a thrown exception and a listener report for the same case carry
''' the same text, and it keeps the raw values in private fields. ErrAscoltaEccezione throws these
''' unsuitable-data types instead of counting when it has no target.
''' </summary>
Public Class ErrDatoInadattoException
    Inherits ApplicationException

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

    ''' <summary>
    ''' Overload that takes an inner exception; StackCompletoEccezione can join the messages of both
    ''' into one text.
    ''' </summary>
    Public Sub New(ByVal s As String, ByVal inner As Exception)
        MyBase.New(s, inner)
    End Sub

End Class

Public NotInheritable Class ErrTestoInadattoException
    Inherits ErrDatoInadattoException

    Public Sub New(ByVal s As String)
        ' The message is the formatted sentence, not s itself; s is kept separately in m_s.
        MyBase.New(StringaErrTestoInadatto(s))
        m_s = s
    End Sub

    Public Sub New(ByVal s As String, ByVal inner As Exception)
        MyBase.New(StringaErrTestoInadatto(s), inner)
        m_s = s
    End Sub

    Private m_s As String

End Class

Public NotInheritable Class ErrNumeroInadattoException
    Inherits ErrDatoInadattoException

    Public Sub New(ByVal v As Double, ByVal g As UMisGrandezza)
        ' g formats the value into the message here, and it is kept together with v.
        MyBase.New(StringaErrNumeroInadatto(v, g))
        m_v = v
        m_g = g
    End Sub

    Private m_v As Double

    Private m_g As UMisGrandezza

End Class

Public NotInheritable Class ErrIndiceInadattoException
    Inherits ErrDatoInadattoException

    Public Sub New(ByVal i As Integer)
        MyBase.New(StringaErrIndiceInadatto(i))
        m_i = i
    End Sub

    Private m_i As Integer

End Class

Public NotInheritable Class ErrNumeroOltreLimiteSupException
    Inherits ErrDatoInadattoException

    Public Sub New(ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza)
        MyBase.New(StringaErrNumeroOltreLimiteSup(v, vmax, g))
        m_v = v
        m_vmax = vmax
        m_g = g
    End Sub

    Public Sub New(ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal msg As String)
        ' msg comes last here and is passed last to the Err function, which still puts it at the
        ' start of the text.
        MyBase.New(StringaErrNumeroOltreLimiteSup(v, vmax, g, msg))
        m_v = v
        m_vmax = vmax
        m_g = g
    End Sub

    Private m_v As Double

    Private m_vmax As Double

    Private m_g As UMisGrandezza

End Class

Public NotInheritable Class ErrNumeroOltreLimiteInfException
    Inherits ErrDatoInadattoException

    Public Sub New(ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza)
        MyBase.New(StringaErrNumeroOltreLimiteInf(v, vmin, g))
        m_v = v
        m_vmin = vmin
        m_g = g
    End Sub

    Public Sub New(ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal msg As String)
        MyBase.New(StringaErrNumeroOltreLimiteInf(v, vmin, g, msg))
        m_v = v
        m_vmin = vmin
        m_g = g
    End Sub

    Private m_v As Double

    Private m_vmin As Double

    Private m_g As UMisGrandezza

End Class

Public NotInheritable Class ErrNumeroOltreLimitiException
    Inherits ErrDatoInadattoException

    Public Sub New(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza)
        ' The message shows the whole interval vmin to vmax, formatted through g.
        MyBase.New(StringaErrNumeroOltreLimiti(v, vmin, vmax, g))
        m_v = v
        m_vmin = vmin
        m_vmax = vmax
        m_g = g
    End Sub

    Public Sub New(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal msg As String)
        MyBase.New(StringaErrNumeroOltreLimiti(v, vmin, vmax, g, msg))
        m_v = v
        m_vmin = vmin
        m_vmax = vmax
        m_g = g
    End Sub

    Private m_v As Double

    Private m_vmin As Double

    Private m_vmax As Double

    Private m_g As UMisGrandezza

End Class

''' <summary>
''' Not part of the unsuitable-data family: it derives directly from ApplicationException and takes
''' a free message text.
''' </summary>
Public NotInheritable Class ErrDatiInsufficientiException
    Inherits ApplicationException

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

End Class

Public NotInheritable Class ErrRisultatoIndeterminatoException
    Inherits ApplicationException

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

End Class

''' <summary>
''' Left inheritable so that more specific binary-conversion errors, such as the version error
''' below, can derive from it.
''' </summary>
Public Class ErrBinConvException
    Inherits ApplicationException

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

End Class

Public NotInheritable Class ErrBinConvVersioneException
    Inherits ErrBinConvException

    Public Sub New(ByVal versione As Short)
        ' The message comes from StringaErrBinConvVersione; for example, version 3 gives: La
        ' versione "3" non è supportata.
        MyBase.New(StringaErrBinConvVersione(versione))
        m_v = versione
    End Sub

    Private m_v As Short

End Class

''' <summary>
''' Inheritable base for XML conversion errors; it takes free text, such as the strings built by the
''' StringaErrXmlConv functions.
''' </summary>
Public Class ErrXmlConvException
    Inherits ApplicationException

    Public Sub New(ByVal s As String)
        MyBase.New(s)
    End Sub

End Class
