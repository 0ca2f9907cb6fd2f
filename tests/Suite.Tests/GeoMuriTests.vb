Imports Xunit
Imports MideVan

''' <summary>Retaining walls (007): earth thrust by the trial wedge.</summary>
Public Class GeoMuriTests

    Private Shared Function Muro(xs As Double, dmt As Double) As GeoMuroSpintaCuneo
        Dim m As New GeoMuroSpintaCuneo()
        m.ProfiloMuro.Aggiungi(New G2dPunto(0, 500))
        m.ProfiloMuro.Aggiungi(New G2dPunto(0, 0))
        m.ProfiloTerreno.Aggiungi(New G2dPunto(Math.Min(0, xs), 500))
        m.ProfiloTerreno.Aggiungi(New G2dPunto(Math.Max(0, xs), 500))
        m.AggiungiStrato(New GeoMuroSpintaCuneo.DatiStrato(New G2dPunto(0, 500), G2dVettore.VersoreIx, 30, 0, dmt, 0, 30, 0, 0.002, 0.002))
        m.ProfonditaCalcolo = 1
        Return m
    End Function

    <Fact>
    Public Sub Prova()
        For Each xs As Double In {-5000, 5000}
            Dim m As GeoMuroSpintaCuneo = Muro(xs, 0)
            Dim r As GeoMuroSpintaCuneo.DatiSpinta = m.CalcolaSpintaMinMax(0, GeoMuroSpintaCuneo.TipoSpinta.Attiva)
            If r.Forze Is Nothing Then
                Console.WriteLine(xs & " nessuna forza")
            Else
                Console.WriteLine(xs & " " & r.Forze.MuroSpinte.ForzaRisultante.u & " " & r.Forze.MuroSpinte.ForzaRisultante.v)
            End If
            Dim r0 As GeoMuroSpintaCuneo.DatiSpinta = m.CalcolaSpinta(0, GeoMuroSpintaCuneo.TipoSpinta.Attiva)
            If r0.Forze IsNot Nothing Then Console.WriteLine(" 0: " & r0.Forze.MuroSpinte.ForzaRisultante.u & " " & r0.Forze.MuroSpinte.ForzaRisultante.v)
        Next
    End Sub

End Class
