Imports System.Configuration
Imports System.Drawing.Printing

''' <summary>
''' Each property reads a section of this group by name, so the name must match the section name
''' declared in the configuration file. If no section has that name, the property returns Nothing.
''' If the section is declared with a different type, DirectCast throws InvalidCastException.
''' </summary>
Friend NotInheritable Class EstDatiProgrammaGruppoSezioniMideVan
    Inherits ConfigurationSectionGroup

    ''' <summary>
    ''' Recupera la sezione di configurazione relativa all'avvio del programma
    ''' </summary>
    Public ReadOnly Property SezioneAvvio As EstDatiProgrammaSezioneAvvio
        Get
            Return DirectCast(Sections.Get("SezioneAvvio"), EstDatiProgrammaSezioneAvvio)
        End Get
    End Property

    ''' <summary>
    ''' Recupera la sezione di configurazione relativa alla segnalazione errori
    ''' del programma
    ''' </summary>
    Public ReadOnly Property SezioneSegnalazioneErrori As EstDatiProgrammaSezioneSegnalazioneErrori
        Get
            Return DirectCast(Sections.Get("SezioneSegnalazioneErrori"), EstDatiProgrammaSezioneSegnalazioneErrori)
        End Get
    End Property

    ''' <summary>
    ''' Recupera la sezione di configurazione relativa alla stampa
    ''' </summary>
    Public ReadOnly Property SezioneStampa As EstDatiProgrammaSezioneStampa
        Get
            Return DirectCast(Sections.Get("SezioneStampa"), EstDatiProgrammaSezioneStampa)
        End Get
    End Property
End Class

''' <summary>
''' The string passed to ConfigurationProperty and the key used with Item must stay identical in
''' each property, or the accessor reads a different entry.
''' </summary>
Friend NotInheritable Class EstDatiProgrammaSezioneAvvio
    Inherits ConfigurationSection

    ''' <summary>
    ''' Metodo di avvio
    ''' </summary>
    ''' <value>Di default iniziallo a SplashScreen</value>
    <ConfigurationProperty("MetodoAvvio", DefaultValue:="SplashScreen", IsRequired:=True, IsKey:=False)>
    Public Property MetodoAvvio As String
        Get
            ' Item is never Nothing here because DefaultValue supplies a value, so ToString always
            ' has a value to convert.
            Return Me.Item("MetodoAvvio").ToString
        End Get
        Set(value As String)
            ' Setting a value works only on a section taken from an opened Configuration object,
            ' and reaches the file only after Save. A section obtained through
            ' ConfigurationManager.GetSection is read-only.
            Me.Item("MetodoAvvio") = value
        End Set
    End Property
End Class

Friend NotInheritable Class EstDatiProgrammaSezioneSegnalazioneErrori
    Inherits ConfigurationSection

    ''' <summary>
    ''' Indica se gli errori vanno salvati in un file
    ''' </summary>
    ''' <value>Di default iniziallo a True</value>
    <ConfigurationProperty("SalvaFile", DefaultValue:=True, IsRequired:=True, IsKey:=False)>
    Public Property SalvaFile As Boolean
        Get
            ' The configuration system has already converted the attribute to Boolean, so CBool
            ' only unboxes it. Text that is not a valid Boolean fails when the section is loaded.
            Return CBool(Me.Item("SalvaFile"))
        End Get
        Set(value As Boolean)
            Me.Item("SalvaFile") = value
        End Set
    End Property

    ''' <summary>
    ''' Indica se gli errori vanno registrati tra gli eventi dell'applicazione di
    ''' windows
    ''' </summary>
    ''' <value>Di default iniziallo a True</value>
    <ConfigurationProperty("RegistraEventLog", DefaultValue:=True, IsRequired:=True, IsKey:=False)>
    Public Property RegistraEventLog As Boolean
        Get
            Return CBool(Me.Item("RegistraEventLog"))
        End Get
        Set(value As Boolean)
            Me.Item("RegistraEventLog") = value
        End Set
    End Property

    ''' <summary>
    ''' Indica se gli errori vanno inviati tramite email
    ''' </summary>
    ''' <value>Di default iniziallo a True</value>
    <ConfigurationProperty("InviaEMail", DefaultValue:=True, IsRequired:=True, IsKey:=False)>
    Public Property InviaEMail As Boolean
        Get
            Return CBool(Me.Item("InviaEMail"))
        End Get
        Set(value As Boolean)
            Me.Item("InviaEMail") = value
        End Set
    End Property
End Class

Friend NotInheritable Class EstDatiProgrammaSezioneStampa
    Inherits ConfigurationSection

    ''' <summary>
    ''' Nome della stampante
    ''' </summary>
    ''' <value>Vuoto per considerare la predefinita</value>
    <ConfigurationProperty("NomeStampante", DefaultValue:="", IsRequired:=True, IsKey:=False)>
    Public Property NomeStampante As String
        Get
            Return Me.Item("NomeStampante").ToString
        End Get
        Set(value As String)
            Me.Item("NomeStampante") = value
        End Set
    End Property

    ''' <summary>
    ''' Sorgente della carta
    ''' </summary>
    ''' <value>Di default considera automaticamente il foglio successivo</value>
    <ConfigurationProperty("OrigineCarta", DefaultValue:=PaperSourceKind.AutomaticFeed, IsRequired:=True, IsKey:=False)>
    Public Property OrigineCarta As PaperSourceKind
        Get
            ' The attribute holds the enum member name, for example "AutomaticFeed". An unknown
            ' name fails when the section is loaded, not here.
            Return CType(Me.Item("OrigineCarta"), PaperSourceKind)
        End Get
        Set(value As PaperSourceKind)
            Me.Item("OrigineCarta") = value
        End Set
    End Property

    ''' <summary>
    ''' Formato della carta
    ''' </summary>
    ''' <value>Di default iniziallo a A4</value>
    <ConfigurationProperty("FormatoCarta", DefaultValue:=PaperKind.A4, IsRequired:=True, IsKey:=False)>
    Public Property FormatoCarta As PaperKind
        Get
            Return CType(Me.Item("FormatoCarta"), PaperKind)
        End Get
        Set(value As PaperKind)
            Me.Item("FormatoCarta") = value
        End Set
    End Property

    ''' <summary>
    ''' Indica se è richiesto un orientamento orizzontale
    ''' </summary>
    ''' <value>Di default iniziallo a False</value>
    <ConfigurationProperty("OrientamentoOrizzontale", DefaultValue:=False, IsRequired:=True, IsKey:=False)>
    Public Property OrientamentoOrizzontale As Boolean
        Get
            Return CBool(Me.Item("OrientamentoOrizzontale"))
        End Get
        Set(value As Boolean)
            Me.Item("OrientamentoOrizzontale") = value
        End Set
    End Property

    ''' <summary>
    ''' Indica se la stampa è a colori
    ''' </summary>
    ''' <value>Di default iniziallo a False</value>
    <ConfigurationProperty("StampaAColori", DefaultValue:=False, IsRequired:=True, IsKey:=False)>
    Public Property StampaAColori As Boolean
        Get
            Return CBool(Me.Item("StampaAColori"))
        End Get
        Set(value As Boolean)
            Me.Item("StampaAColori") = value
        End Set
    End Property
End Class
