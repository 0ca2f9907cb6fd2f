''' <summary>
''' The two plane-vector operations that OrientamentoAste calls (x at index 0, y at index 1). The
''' p_fem2d module of the same name holds them as Friend, out of this program's reach, so the
''' program keeps its own. Angles are in radians, counterclockwise from +x.
''' </summary>
Friend Module op_vett_piani_cond

    ''' <summary>
    ''' Rotates v counterclockwise by ang, in place; components past index 1 are left as they are.
    ''' </summary>
    Sub ruota_vettore(ByVal v() As Double, ByVal ang As Double)
        Dim x As Double = v(0)
        Dim y As Double = v(1)
        v(0) = x * Math.Cos(ang) - y * Math.Sin(ang)
        v(1) = x * Math.Sin(ang) + y * Math.Cos(ang)
    End Sub

    Function prodottoscalare_(ByVal u() As Double, ByVal v() As Double) As Double
        Return u(0) * v(0) + u(1) * v(1)
    End Function

End Module
