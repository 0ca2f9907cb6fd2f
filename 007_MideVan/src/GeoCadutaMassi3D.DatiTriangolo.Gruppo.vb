Option Explicit On

Imports System.Collections.Generic

Partial Public NotInheritable Class GeoCadutaMassi3D

    Partial Public NotInheritable Class DatiTriangolo
        Private m_gruppo As Integer = -1

        ''' <summary>
        ''' Group of the triangle: the index of its terrain in the terrain list, which is also
        ''' the index of its DatiGruppoTriangoli. -1 until the profile data are computed.
        ''' </summary>
        Public Property Gruppo() As Integer
            Get
                Return m_gruppo
            End Get
            Friend Set(ByVal value As Integer)
                m_gruppo = value
            End Set
        End Property
    End Class

    Partial Public NotInheritable Class DatiAnalisiTriangoli

        ''' <summary>
        ''' Data of profile triangle ipro: its group (terrain index from dpr) and its statistics
        ''' over the trajectories. Runs as one of the parallel per-triangle actions and only writes
        ''' m_pro(ipro).
        ''' </summary>
        Private Function CalcolaDatiProfilo(ByVal dg As DatiAnalisiGeometria, ByVal dtr As DatiAnalisiTraiettorie, ByVal ipro As Integer, _
                                            ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, _
                                            ByVal erras As IErrAscoltatore) As Boolean
            m_pro(ipro).Gruppo = dpr.Terreno(ipro)
            m_pro(ipro).Calcola(ipro, dg, dtr, dpr, bar, opz)
            Return True
        End Function

    End Class

End Class
