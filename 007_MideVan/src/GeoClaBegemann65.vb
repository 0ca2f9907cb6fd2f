' Classifies a soil layer from two positive measured quantities: it divides qc by fs and walks
' ascending thresholds on that ratio. A non-positive input gives NonIdentificata.
#Region "Classificazione Begemann65"

Public NotInheritable Class GeoClaBegemann65

    Public Enum Litologia
        NonIdentificata = 0
        SabbiaGrossaConGhiaia
        SabbiaFine
        SabbiaLimosa
        LimoArgillaSabbia
        TerreniMisti
        ArgillaTerreniMisti
        Argilla
        Torba
    End Enum

    Public Function Identifica(ByVal qc As Double, ByVal fs As Double) As Litologia
        If qc <= 0 OrElse fs <= 0 Then Return Litologia.NonIdentificata
        ' Checks run from the smallest ratio upward and the first match wins. For example, qc = 50
        ' and fs = 2 give Rf = 25, which is not below 25 but is below 30, so the result is
        ' TerreniMisti. Any ratio of 75 or more gives SabbiaGrossaConGhiaia.
        Dim Rf As Double = qc / fs
        If Rf < 13.333333333333334 Then
            Return Litologia.Torba
        ElseIf Rf < 20.0 Then
            Return Litologia.Argilla
        ElseIf Rf < 25.0 Then
            Return Litologia.ArgillaTerreniMisti
        ElseIf Rf < 30.0 Then
            Return Litologia.TerreniMisti
        ElseIf Rf < 43.333333333333336 Then
            Return Litologia.LimoArgillaSabbia
        ElseIf Rf < 60.0 Then
            Return Litologia.SabbiaLimosa
        ElseIf Rf < 75.0 Then
            Return Litologia.SabbiaFine
        ElseIf Rf < 150.0 Then
            Return Litologia.SabbiaGrossaConGhiaia
        Else
            Return Litologia.SabbiaGrossaConGhiaia
        End If
    End Function

End Class

#End Region
