Namespace varGlo
    Module dalritec_cond

        ''' <summary>
        ''' Compared against relmod and RCO, and mixed into every time token.
        ''' </summary>
        Public Const RELEASE_CORRENTE As String = "19"

    End Module
End Namespace
