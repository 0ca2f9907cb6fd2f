' Declares two levels of query contract: IGeoStratigrafia answers queries at a point given by x, y
' and z, and its SondaggioVerticale returns an IGeoSondaggioVerticale fixed at one x, y, so later
' calls supply only z. IGeoSondaggioVerticale extends IGeoSondaggio, which exposes indexed
' GeoTerreno and GeoFluido entries with their ids and counts. Most value queries come in pairs:
' one form takes only coordinates, and the other also takes cgt and cgf.
Imports IS_MideVanExtra.Modellazione

#Region "STRATIGRAFIA"

Public Interface IGeoStratigrafia

    ''' <summary>
    ''' Each Tens function has a second overload that also takes cgt and cgf; the form shown here
    ''' takes only the point.
    ''' </summary>
    Function TensPressNeut(x As Double, y As Double, z As Double) As Double

    Function TensPressNeut(x As Double, y As Double, z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigmah0(x As Double, y As Double, z As Double) As Double

    Function TensSigmah0(x As Double, y As Double, z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigma1h0(x As Double, y As Double, z As Double) As Double

    Function TensSigma1h0(x As Double, y As Double, z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigmav0(x As Double, y As Double, z As Double) As Double

    Function TensSigmav0(x As Double, y As Double, z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigma1v0(x As Double, y As Double, z As Double) As Double

    Function TensSigma1v0(x As Double, y As Double, z As Double, cgt As Double, cgf As Double) As Double

    Function TerrenoPunto(x As Double, y As Double, z As Double) As GeoTerreno

    Function FluidoPunto(x As Double, y As Double, z As Double) As GeoFluido

    ''' <summary>
    ''' Returns a column at the given x and y; the column's own Tens functions then take z alone.
    ''' </summary>
    Function SondaggioVerticale(x As Double, y As Double) As IGeoSondaggioVerticale

End Interface

#End Region

#Region "SONDAGGIO VERTICALE"

Public Interface IGeoSondaggio

    ''' <summary>
    ''' StratoInd and IdStratoInd share the index i, and NumeroStrati gives their count; the
    ''' interface does not fix the index base.
    ''' </summary>
    Function StratoInd(i As Integer) As GeoTerreno

    Function IdStratoInd(i As Integer) As String

    Function NumeroStrati() As Integer

    ''' <summary>
    ''' FaldaInd, IdFaldaInd and NumeroFalde follow the same indexed pattern as the strato members.
    ''' </summary>
    Function FaldaInd(i As Integer) As GeoFluido

    Function IdFaldaInd(i As Integer) As String

    Function NumeroFalde() As Integer

End Interface

Public Interface IGeoSondaggioVerticale
    Inherits IGeoSondaggio

    Function TensPressNeut(z As Double) As Double

    Function TensPressNeut(z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigmah(z As Double) As Double

    Function TensSigmah(z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigma1h(z As Double) As Double

    Function TensSigma1h(z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigmav(z As Double) As Double

    Function TensSigmav(z As Double, cgt As Double, cgf As Double) As Double

    Function TensSigma1v(z As Double) As Double

    Function TensSigma1v(z As Double, cgt As Double, cgf As Double) As Double

    ''' <summary>
    ''' Returns its results through the ByRef arguments sv, pn, ite and ifa, so callers must pass
    ''' variables to receive them; z is a MatCoordLim rather than a Double.
    ''' </summary>
    Sub DatiQuotaZ(z As MatCoordLim, ByRef sv As Double, ByRef pn As Double, ByRef ite As Integer, ByRef ifa As Integer)

    Sub DatiQuotaZ(z As MatCoordLim, cgt As Double, cgf As Double, ByRef sv As Double, ByRef pn As Double, ByRef ite As Integer, ByRef ifa As Integer)

    ''' <summary>
    ''' ZMax, ZMin and ZCampagna take no arguments, so each gives one z value for the whole column.
    ''' </summary>
    Function ZMax() As Double

    Function ZMin() As Double

    Function ZCampagna() As Double

    ''' <summary>
    ''' Writes two z values for index i into z0 and z1 by reference; ZFaldaInd does the same for
    ''' falda indices.
    ''' </summary>
    Sub ZStratoInd(i As Integer, ByRef z0 As Double, ByRef z1 As Double)

    Sub ZFaldaInd(i As Integer, ByRef z0 As Double, ByRef z1 As Double)

End Interface

#End Region
