' Declares enumerations that classify trajectory data (origin, scatter, motion, events, barriers,
' stop causes, plotted quantities) and, in the nested analysis class, turns the stored trajectory
' results into polylines and extreme values. LineaTraiettoria walks the events of one trajectory,
' gets each event's duration from TempoTraiettoria and samples points through
' PuntoSuTraiettoriaEvento. The other methods read times from the shared m_ris_dt results or pass
' max/min queries straight to that object.
Option Strict Off
Option Explicit On
Imports Ios.Utility
Imports Ios.Geo
Imports Ios.Foundation
Imports Ios.Rock
Imports Ios.Grafica

Imports System.Collections.Generic
Imports System.Xml.XPath


Partial Public NotInheritable Class GeoCadutaMassi2D

#Region "Tipi interi"
    Public Enum TipoOrigine
        Nullo
        Punto
        Segmento
    End Enum
    Public Enum TipoScarto
        Nullo
        Fisso
        Aleatorio
    End Enum
    Public Enum TipoMoto
        Nullo
        Volo
        Scivolamento
    End Enum
    Public Enum TipoEvento
        Nulla
        Profilo
        Barriera
        Limiti
    End Enum
    Public Enum VerificaBarriera
        Nessuna
        MelDaEnergia
        MelDaVelocita
    End Enum
    Public Enum TipoBarriera
        Nullo
        Elastica
        Anelastica
        Terreno
    End Enum
    Public Enum ZonaBarriera
        Nullo
        Rete
        ReteSommita
    End Enum
    Public Enum TipoArresto
        Nullo
        Errore
        EnergiaMin
        VelocitaMin
        OltreLimiti
        Buca
        TempoMax
        EventiMax
    End Enum
    ''' <summary>
    ''' Values are powers of two so they can be combined, but LineaTraiettoria tests tdm with
    ''' equality, so a combined value falls to its default branch and plots positions.
    ''' </summary>
    <Flags()> Public Enum DatiMoto As Integer
        Nulla = 0
        Posizione = 1
        Altezza = 2
        Velocita = 4
        Energia = 8
    End Enum
#End Region


#Region "Classe DatiAnalisi"
    Partial Public NotInheritable Class DatiAnalisi

        ''' <summary>
        ''' Per-trajectory results indexed by trajectory number; every method of this class reads
        ''' from it.
        ''' </summary>
        Private m_ris_dt As DatiAnalisiTraiettorie

        Public Function LineaTraiettoria(ByVal itr As Integer, ByVal tdm As DatiMoto, ByVal ds As Double, ByVal ntmax As Integer) As G2dPolilinea

            Dim dsc As Integer
            Dim tie As Double
            Dim nt As Integer
            Dim tdm1 As DatiMoto
            Dim pnt As G2dPunto
            Dim vtt As G2dVettore
            Dim ene As Double
            Dim tem As Double

            ' Initial capacity of eight points per event; the list still grows if more samples are
            ' added.
            Dim tlung = m_ris_dt(itr).NumeroEventi * 8
            Dim lsx = New List(Of G2dPunto)(tlung)
            ' The last event index is not sampled, and a trajectory with fewer than two events
            ' gives an empty polyline.
            For ie As Integer = 0 To m_ris_dt(itr).NumeroEventi - 2

                ' Tempo evento
                tie = TempoTraiettoria(itr, ie)
                ' Passo temporale
                nt = CInt(tie / ds)

                If m_ris_dt(itr).Evento(ie).Moto1 = TipoMoto.Volo Then
                    nt = Math.Max(nt, 5)
                Else
                    nt = Math.Max(nt, 2)
                End If
                nt = Math.Min(nt, ntmax)

                dsc = 0
                If tdm = DatiMoto.Posizione OrElse tdm = DatiMoto.Altezza Then
                    ' For position or height plots, each event after the first skips its tem = 0
                    ' sample, because the previous event's last sample was taken at that event's
                    ' full duration.
                    dsc = If(ie > 0, 1, 0)
                End If

                For it As Integer = dsc To nt - 1
                    ' Tempo dall'origine evento
                    tem = it * tie / (nt - 1)
                    PuntoSuTraiettoriaEvento(itr, ie, tem, pnt, vtt, ene)
                    Select Case tdm
                        Case DatiMoto.Velocita
                            ' Speed is the modulus of the velocity vector, plotted against
                            ' horizontal position x; energy is plotted the same way.
                            lsx.Add(New G2dPunto(pnt.x, vtt.Modulo))
                        Case DatiMoto.Energia
                            lsx.Add(New G2dPunto(pnt.x, ene))
                        Case Else
                            lsx.Add(pnt)
                    End Select
                Next

            Next

            Return New G2dPolilinea(lsx.ToArray)

        End Function

        Public Function TempoTraiettoria(ByVal itr As Integer) As Double
            Return m_ris_dt(itr).Tempo
        End Function

        Public Function TempoTraiettoria(ByVal itr As Integer, ByVal ie As Integer) As Double
            Return m_ris_dt(itr).TempoEvento(ie)
        End Function

        ''' <summary>
        ''' Longest trajectory time, skipping deactivated trajectories when soloatt is True; returns
        ''' 0 if no trajectory is counted.
        ''' </summary>
        Public Function TempoMassimo(ByVal soloatt As Boolean) As Double
            TempoMassimo = 0.0
            For it As Integer = 0 To m_ris_dt.NumeroTraiettorie - 1
                If soloatt AndAlso m_ris_dt(it).Disattiva Then Continue For
                TempoMassimo = Math.Max(TempoMassimo, m_ris_dt(it).Tempo)
            Next
        End Function

        ''' <summary>
        ''' Each Tmax/Emax/Vmax/Dmax pair follows the same pattern: the Sub fills the ByRef
        ''' trajectory index, event index and value for the maximum and the minimum, and the
        ''' Function returns the value for one trajectory, both taken from m_ris_dt.
        ''' </summary>
        Public Sub TraiettoriaTmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaTmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        Public Function TraiettoriaTmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaTmax(itr)
        End Function

        Public Sub TraiettoriaEmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaEmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        Public Function TraiettoriaEmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaEmax(itr)
        End Function

        Public Sub TraiettoriaVmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaVmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        Public Function TraiettoriaVmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaVmax(itr)
        End Function

        Public Sub TraiettoriaDmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaDmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        Public Function TraiettoriaDmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaDmax(itr)
        End Function

    End Class
#End Region

End Class
