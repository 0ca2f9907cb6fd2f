' Supplies licenses for licensed components: at design time a license is issued only if
' FlightControl reports Go, while at run time one is issued with no check.
Imports System.ComponentModel

Public NotInheritable Class LicFileWindowsLicenseProvider
  Inherits LicenseProvider

#Region "Public Methods"

  Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal typ As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As System.ComponentModel.License
    ' Returning Nothing makes the LicenseManager treat the component as unlicensed; with
    ' allowExceptions set, LaunchStatusCheck throws before this point instead.
    If context.UsageMode = LicenseUsageMode.Designtime Then
      Dim desiretoLaunchStatus = FlightControl.LaunchStatusCheck(typ, instance, allowExceptions)
      If desiretoLaunchStatus <> FlightControl.LaunchStatus.Go Then Return Nothing
      Return New DesignTimeLicense(Me, typ)
    Else
      Return New RuntimeLicense(Me, typ)
    End If
  End Function

#End Region

#Region "Private Classes"

  ''' <summary>
  ''' Both license classes hold no resources, so Dispose does nothing; the key is the licensed
  ''' type's full name, e.g. a type MyLib.Gauge yields the key MyLib.Gauge.
  ''' </summary>
  Friend Class DesignTimeLicense : Inherits License
    Private owner As LicFileWindowsLicenseProvider
    Private typ As Type
    Public Sub New(ByVal owner As LicFileWindowsLicenseProvider, ByVal typ As Type)
      Me.owner = owner
      Me.typ = typ
    End Sub

    Public Overrides ReadOnly Property LicenseKey() As String
      Get
        Return typ.FullName
      End Get
    End Property

    Public Overrides Sub Dispose()
    End Sub
  End Class
  Friend Class RuntimeLicense : Inherits License
    Private owner As LicFileWindowsLicenseProvider
    Private typ As Type
    Public Sub New(ByVal owner As LicFileWindowsLicenseProvider, ByVal typ As Type)
      Me.owner = owner
      Me.typ = typ
    End Sub
    Public Overrides ReadOnly Property LicenseKey() As String
      Get
        Return typ.FullName
      End Get
    End Property
    Public Overrides Sub Dispose()
    End Sub
  End Class

#End Region

End Class
