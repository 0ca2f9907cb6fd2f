''' <summary>
''' Maps each soil or rock category property to a fixed pattern member of the Risorse.NomeImmagine
''' enumeration, keeping no state. Several categories share a pattern: the generic non-cohesive and
''' sand properties both return Punti5, and the generic cohesive and silt properties both return
''' Trattini. Gravel, clay, organic and rock each get a member of their own. Every getter just
''' assigns its own name, which Visual Basic returns as the property value.
''' </summary>
Public Module AppImmaginiStandard

    Public ReadOnly Property RetinoTerrenoNonCoesivo() As Risorse.NomeImmagine
        Get
            RetinoTerrenoNonCoesivo = Risorse.NomeImmagine.Punti5
        End Get
    End Property

    Public ReadOnly Property RetinoTerrenoNonCoesivoSabbia() As Risorse.NomeImmagine
        Get
            RetinoTerrenoNonCoesivoSabbia = Risorse.NomeImmagine.Punti5
        End Get
    End Property

    Public ReadOnly Property RetinoTerrenoNonCoesivoGhiaia() As Risorse.NomeImmagine
        Get
            RetinoTerrenoNonCoesivoGhiaia = Risorse.NomeImmagine.Croci
        End Get
    End Property

    Public ReadOnly Property RetinoTerrenoCoesivo() As Risorse.NomeImmagine
        Get
            RetinoTerrenoCoesivo = Risorse.NomeImmagine.Trattini
        End Get
    End Property

    Public ReadOnly Property RetinoTerrenoCoesivoLimo() As Risorse.NomeImmagine
        Get
            RetinoTerrenoCoesivoLimo = Risorse.NomeImmagine.Trattini
        End Get
    End Property

    Public ReadOnly Property RetinoTerrenoCoesivoArgilla() As Risorse.NomeImmagine
        Get
            RetinoTerrenoCoesivoArgilla = Risorse.NomeImmagine.Frecce
        End Get
    End Property

    Public ReadOnly Property RetinoTerrenoOrganico() As Risorse.NomeImmagine
        Get
            RetinoTerrenoOrganico = Risorse.NomeImmagine.Zig
        End Get
    End Property

    Public ReadOnly Property RetinoRoccia() As Risorse.NomeImmagine
        Get
            RetinoRoccia = Risorse.NomeImmagine.QuadratiNeri
        End Get
    End Property

End Module
