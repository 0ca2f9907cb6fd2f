' Supplies four fixed fill colors, one per read-only property, for the categories the property
' names give. No state is kept, and each getter builds its Color anew on every call.
Imports System.Drawing

Public Module AppColoriStandard

    Public ReadOnly Property ColoreTerrenoNonCoesivo() As Color
        Get
            ' FromArgb takes alpha first, so 255 makes every color here fully opaque; assigning to
            ' the property name is how Visual Basic returns the value.
            ColoreTerrenoNonCoesivo = Color.FromArgb(255, 255, 255, 157)
        End Get
    End Property

    Public ReadOnly Property ColoreTerrenoCoesivo() As Color
        Get
            ColoreTerrenoCoesivo = Color.FromArgb(255, 255, 160, 66)
        End Get
    End Property

    Public ReadOnly Property ColoreTerrenoOrganico() As Color
        Get
            ColoreTerrenoOrganico = Color.FromArgb(255, 198, 181, 0)
        End Get
    End Property

    Public ReadOnly Property ColoreRoccia() As Color
        Get
            ColoreRoccia = Color.FromArgb(255, 215, 215, 215)
        End Get
    End Property

End Module
