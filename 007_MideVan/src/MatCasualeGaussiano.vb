''' <summary>
''' Generatore di numeri casuali con distribuzione normale di media e scarto quadratico medio
''' dati (metodo polare di Marsaglia). Con un seme la sequenza è ripetibile.
''' </summary>
<Serializable()> Public NotInheritable Class MatCasualeGaussiano

    Private ReadOnly m_m As Double
    Private ReadOnly m_s As Double
    Private ReadOnly m_rnd As Random
    Private m_riserva As Double
    Private m_hariserva As Boolean

    Public Sub New(ByVal media As Double, ByVal sqm As Double)
        m_m = media
        m_s = sqm
        m_rnd = New Random()
    End Sub

    Public Sub New(ByVal media As Double, ByVal sqm As Double, ByVal seme As Integer)
        m_m = media
        m_s = sqm
        m_rnd = New Random(seme)
    End Sub

    ''' <summary>Genera il prossimo valore.</summary>
    Public Function GeneraValore() As Double
        If m_hariserva Then
            m_hariserva = False
            Return m_m + m_s * m_riserva
        End If
        Dim u As Double, v As Double, s As Double
        Do
            u = 2.0R * m_rnd.NextDouble() - 1.0R
            v = 2.0R * m_rnd.NextDouble() - 1.0R
            s = u * u + v * v
        Loop While s >= 1.0R OrElse s = 0.0R
        Dim f As Double = Math.Sqrt(-2.0R * Math.Log(s) / s)
        m_riserva = v * f
        m_hariserva = True
        Return m_m + m_s * u * f
    End Function

End Class
