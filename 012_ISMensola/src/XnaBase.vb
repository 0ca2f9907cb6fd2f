Namespace Global.MideVan

    ''' <summary>
    ''' Names shared by the 3-D viewer CtrMiniXna and its callers: the standard directions from
    ''' which XnaVistaOttimizza looks at the scene.
    ''' </summary>
    Public NotInheritable Class XnaBase

        Public Enum VistaStandard
            Nord1
            NordEst1
            Est
            Sud
            Ovest
            NordOvest2
        End Enum

        Private Sub New()
        End Sub

    End Class

End Namespace
