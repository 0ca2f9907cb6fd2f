Imports System.Globalization

Partial Public Module GeoCadutaMassi3DDisegnoCad

  ''' <summary>Grandezza rappresentata nella mappa di zonazione dei punti di distacco.</summary>
  Public Enum ClasseZonazione As Integer
    ''' <summary>
    ''' Nulla is the default, and with it DisegnaMappaZonazioneDistacco returns before drawing
    ''' anything: only RaggioDistacco and DistanzaDistacco produce a map.
    ''' </summary>
    Nulla = 0
    RaggioDistacco = 1
    DistanzaDistacco = 2
  End Enum

  ''' <summary>Opzioni della mappa di zonazione dei punti di distacco (come <see cref="OpzioniIsolinee"/>).</summary>
  Public Class OpzioniZonazione
    Public Property TipoGrafico As ClasseZonazione = ClasseZonazione.Nulla
    Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito
    Public Property UMSistema As UMisSistema = UMisSistema.Predefinito
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ''' <summary>
    ''' Only a code equal to "en", ignoring case, gives the English legend title; any other code
    ''' gives the Italian one.
    ''' </summary>
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    ''' <summary>
    ''' Styles are looked up or added as Prefisso &amp; "_Tratto0" and "_Retino0", so maps sharing a
    ''' prefix reuse the same styles.
    ''' </summary>
    Public Property Prefisso As String = "Zon3D"
    Public Property Traslazione As G2dVettore = G2dVettore.Zero
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
    ''' <summary>
    ''' In RaggioDistacco the colour fraction runs from 0 for the 50% zone to 1 for the 100% zone
    ''' (iq / 3).
    ''' </summary>
    Public Property ColoreMax As Drawing.Color = Drawing.Color.Yellow
    Public Property ColoreMin As Drawing.Color = Drawing.Color.DarkBlue
  End Class

End Module
