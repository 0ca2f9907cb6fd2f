' Gates design-time licensing on the clock: the current UTC year is compared with a fixed range,
' and outside it the result is NoGo or, when exceptions are allowed, a LicenseException naming the
' type.
Imports System.ComponentModel

Public Module FlightControl
#Region "Internal Types"

  Public Enum LaunchStatus
    NoGo
    Go
  End Enum

#End Region
#Region "Public Methods"

  Public Function LaunchStatusCheck _
      (ByVal typ As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As LaunchStatus
    Dim kontrolloLinkDate As Boolean = True
    Dim utcLinkDate As DateTime = DateTime.UtcNow
    Dim dataOK As Boolean = True
    ' Only the year is compared, so any moment inside the bounding years passes.
    If utcLinkDate.Year < 2019 OrElse utcLinkDate.Year > 2020 Then dataOK = False

    If kontrolloLinkDate AndAlso Not dataOK Then
      If allowExceptions Then
        Dim nomeClasse As String = typ.FullName
        Throw New LicenseException(typ, instance, "Can't find design-time license for " & nomeClasse)
      End If

      Return LaunchStatus.NoGo
    End If

    Return LaunchStatus.Go
  End Function

#End Region

End Module
