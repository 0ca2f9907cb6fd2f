Imports System.IO
Imports System.Globalization

''' <summary>
''' Legge un file CSV contenente le azioni.
''' </summary>
Public NotInheritable Class CsvLeggiAzioni

#Region "Nested type: Sestetto"
    ''' <summary>
    ''' Rappresenta un sestetto estratto da una riga del file CSV.
    ''' </summary>
    Public NotInheritable Class Sestetto

#Region "Costruttore"
        ''' <summary>
        ''' Crea un nuovo sestetto.
        ''' </summary>
        Friend Sub New()
            NomeCaso = String.Empty
            ' -1 marks the sestetto as not yet set. The update methods test IndiceRiga < 0 to
            ' accept the first value unconditionally, so a real row index must never be negative.
            IndiceRiga = -1
            NorZ = 0
            TagX = 0
            TagY = 0
            MomX = 0
            MomY = 0
            MomZ = 0
        End Sub
#End Region

#Region "Proprietà"
        ''' <summary>
        ''' Nome del caso.
        ''' </summary>
        Public Property NomeCaso As String
        ''' <summary>
        ''' Indice della riga (primo riga=0=indice iniziale) che contine l'oggetto con i seguenti valori massimi e minimi.
        ''' </summary>
        Public Property IndiceRiga As Int32
        ''' <summary>
        ''' Forza normale  N_z [dan] a cui si riferiscono i dati da 'NorZ' a 'MomZ' [dan].
        ''' </summary>
        ''' <remarks>Nel caso dei massimi o minimi della tensione risulta >0 per la trazione e <0 per la compressione.</remarks>
        Public Property NorZ As Double
        ''' <summary>
        ''' Taglio locale asse x [dan] in corrispondenza della forza normale N_z.
        ''' </summary>
        Public Property TagX As Double
        ''' <summary>
        ''' Taglio locale asse y [dan] in corrispondenza della forza normale N_z.
        ''' </summary>
        Public Property TagY As Double
        ''' <summary>
        ''' Momento flettente locale asse x [dan*cm] in corrispondenza della forza normale N_z.
        ''' </summary>
        Public Property MomX As Double
        ''' <summary>
        ''' Momento flettente locale asse y [dan*cm] in corrispondenza della forza normale N_z.
        ''' </summary>
        Public Property MomY As Double
        ''' <summary>
        ''' Momento torcente locale [dan*cm] in corrispondenza della forza normale N_z.
        ''' </summary>
        Public Property MomZ As Double
#End Region

    End Class
#End Region

#Region "Nested type: GruppoSestetti"
    ''' <summary>
    ''' Rappresenta un gruppo di sestetti in cui sono evidenziati i valori massimi e minimi.
    ''' </summary>
    Public NotInheritable Class GruppoSestetti

#Region "Costruttore"
        ''' <summary>
        ''' Crea un nuovo gruppo per il sestetto.
        ''' </summary>
        ''' <param name="n">Nome del gruppo.</param>
        Friend Sub New(ByVal n As String)
            NomeElemento = n

            ' Each extreme gets its own instance because the update methods change the fields in
            ' place. Two extremes sharing one sestetto would overwrite each other.
            NorZMax = New Sestetto
            TagXMax = New Sestetto
            TagYMax = New Sestetto
            MomXMax = New Sestetto
            MomYMax = New Sestetto
            MomZMax = New Sestetto
            NorZMin = New Sestetto
            TagXMin = New Sestetto
            TagYMin = New Sestetto
            MomXMin = New Sestetto
            MomYMin = New Sestetto
            MomZMin = New Sestetto
        End Sub
#End Region

#Region "Proprietà"
        ''' <summary>
        ''' Nome del gruppo.
        ''' </summary>
        Public Property NomeElemento As String
        ''' <summary>
        ''' Sestetto che contiene la forza normale con valore massimo.
        ''' </summary>
        Public Property NorZMax As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il taglio locale asse x con valore massimo.
        ''' </summary>
        Public Property TagXMax As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il taglio locale asse y con valore massimo.
        ''' </summary>
        Public Property TagYMax As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il momento flettente locale asse x con valore massimo.
        ''' </summary>
        Public Property MomXMax As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il momento flettente locale asse y con valore massimo.
        ''' </summary>
        Public Property MomYMax As Sestetto

        ''' <summary>
        ''' Sestetto che contiene un momento torcente locale con valore massimo.
        ''' </summary>
        Public Property MomZMax As Sestetto

        ''' <summary>
        ''' Sestetto che contiene la forza normale con valore minimo.
        ''' </summary>
        Public Property NorZMin As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il taglio locale asse x con valore minimo.
        ''' </summary>
        Public Property TagXMin As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il taglio locale asse y con valore minimo.
        ''' </summary>
        Public Property TagYMin As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il momento flettente locale asse x con valore minimo.
        ''' </summary>
        Public Property MomXMin As Sestetto

        ''' <summary>
        ''' Sestetto che contiene il momento flettente locale asse y con valore minimo.
        ''' </summary>
        Public Property MomYMin As Sestetto

        ''' <summary>
        ''' Sestetto che contiene un momento torcente locale con valore minimo.
        ''' </summary>
        Public Property MomZMin As Sestetto
#End Region

#Region "Metodi Friend"
        ''' <summary>
        ''' Aggiorna le informazioni della forza normale.
        ''' </summary>
        ''' <param name="n">Nome del caso.</param>
        ''' <param name="irig">Indice della riga.</param>
        ''' <param name="vnz">Forza normale N_z [dan].</param>
        ''' <param name="vtx">Taglio locale asse x [dan] in corrispondenza di N_z.</param>
        ''' <param name="vty">Taglio locale asse y [dan] in corrispondenza di N_z.</param>
        ''' <param name="vmx">Momento flettente locale asse x [dan*cm] in corrispondenza di N_z.</param>
        ''' <param name="vmy">Momento flettente locale asse y [dan*cm] in corrispondenza di N_z.</param>
        ''' <param name="vmz">Momento torcente locale [dan*cm] in corrispondenza di N_z.</param>
        Friend Sub AggiornaNz(ByVal n As String, ByVal irig As Int32, ByVal vnz As Double, ByVal vtx As Nullable(Of Double), ByVal vty As Nullable(Of Double), ByVal vmx As Nullable(Of Double), ByVal vmy As Nullable(Of Double), ByVal vmz As Nullable(Of Double))

            ' An empty case name or a negative index leaves both extremes untouched. LeggiDati
            ' always passes a non-negative index and a non-empty name, since it replaces an empty
            ' name with "0".
            If String.IsNullOrEmpty(n) Then Return
            If irig < 0 Then Return

            ' A negative IndiceRiga marks an unset sestetto, so the first value always enters,
            ' even when it is below the zero the fields start with. The comparison is strict, so
            ' when later rows tie, the earliest row is kept. A NaN value never replaces a set
            ' extreme. If NaN is the first value, every later comparison against it is false and
            ' it stays.
            If NorZMax.IndiceRiga < 0 OrElse NorZMax.NorZ < vnz Then
                NorZMax.NomeCaso = n
                NorZMax.IndiceRiga = irig
                NorZMax.NorZ = vnz
                ' A companion component without a value leaves its field as it was: zero on the
                ' first update, otherwise the value from the row stored before. A component lacks
                ' a value only when its column is not configured or when SaltaRigheAnomale is
                ' False.
                If vtx.HasValue Then NorZMax.TagX = vtx.Value
                If vty.HasValue Then NorZMax.TagY = vty.Value
                If vmx.HasValue Then NorZMax.MomX = vmx.Value
                If vmy.HasValue Then NorZMax.MomY = vmy.Value
                If vmz.HasValue Then NorZMax.MomZ = vmz.Value
            End If

            ' Same rule as for the maximum, mirrored. The first row always sets both extremes.
            If NorZMin.IndiceRiga < 0 OrElse NorZMin.NorZ > vnz Then
                NorZMin.NomeCaso = n
                NorZMin.IndiceRiga = irig
                NorZMin.NorZ = vnz
                If vtx.HasValue Then NorZMin.TagX = vtx.Value
                If vty.HasValue Then NorZMin.TagY = vty.Value
                If vmx.HasValue Then NorZMin.MomX = vmx.Value
                If vmy.HasValue Then NorZMin.MomY = vmy.Value
                If vmz.HasValue Then NorZMin.MomZ = vmz.Value
            End If

        End Sub

        ''' <summary>
        ''' Aggiorna le informazioni del taglio locale asse x.
        ''' </summary>
        ''' <param name="n">Nome del caso.</param>
        ''' <param name="irig">Indice della riga.</param>
        ''' <param name="vnz">Forza normale N_z [dan] in corrispondenza di vtx.</param>
        ''' <param name="vtx">Taglio locale asse x [dan].</param>
        ''' <param name="vty">Taglio locale asse y [dan] in corrispondenza di vtx.</param>
        ''' <param name="vmx">Momento flettente locale asse x [dan*cm] in corrispondenza di vtx.</param>
        ''' <param name="vmy">Momento flettente locale asse y [dan*cm] in corrispondenza di vtx.</param>
        ''' <param name="vmz">Momento torcente locale [dan*cm] in corrispondenza di vtx.</param>
        Friend Sub AggiornaTx(ByVal n As String, ByVal irig As Int32, ByVal vnz As Nullable(Of Double), ByVal vtx As Double, ByVal vty As Nullable(Of Double), ByVal vmx As Nullable(Of Double), ByVal vmy As Nullable(Of Double), ByVal vmz As Nullable(Of Double))

            ' Same rules as AggiornaNz, keyed on TagX; NorZ is now a companion and may lack a
            ' value.
            If String.IsNullOrEmpty(n) Then Return
            If irig < 0 Then Return

            If TagXMax.IndiceRiga < 0 OrElse TagXMax.TagX < vtx Then
                TagXMax.NomeCaso = n
                TagXMax.IndiceRiga = irig
                If vnz.HasValue Then TagXMax.NorZ = vnz.Value
                TagXMax.TagX = vtx
                If vty.HasValue Then TagXMax.TagY = vty.Value
                If vmx.HasValue Then TagXMax.MomX = vmx.Value
                If vmy.HasValue Then TagXMax.MomY = vmy.Value
                If vmz.HasValue Then TagXMax.MomZ = vmz.Value
            End If

            If TagXMin.IndiceRiga < 0 OrElse TagXMin.TagX > vtx Then
                TagXMin.NomeCaso = n
                TagXMin.IndiceRiga = irig
                If vnz.HasValue Then TagXMin.NorZ = vnz.Value
                TagXMin.TagX = vtx
                If vty.HasValue Then TagXMin.TagY = vty.Value
                If vmx.HasValue Then TagXMin.MomX = vmx.Value
                If vmy.HasValue Then TagXMin.MomY = vmy.Value
                If vmz.HasValue Then TagXMin.MomZ = vmz.Value
            End If

        End Sub

        ''' <summary>
        ''' Aggiorna le informazioni del taglio locale asse y.
        ''' </summary>
        ''' <param name="n">Nome del caso.</param>
        ''' <param name="irig">Indice della riga.</param>
        ''' <param name="vnz">Forza normale N_z [dan] in corrispondenza di vty.</param>
        ''' <param name="vtx">Taglio locale asse x [dan] in corrispondenza di vty.</param>
        ''' <param name="vty">Taglio locale asse y [dan].</param>
        ''' <param name="vmx">Momento flettente locale asse x [dan*cm] in corrispondenza di vty.</param>
        ''' <param name="vmy">Momento flettente locale asse y [dan*cm] in corrispondenza di vty.</param>
        ''' <param name="vmz">Momento torcente locale [dan*cm] in corrispondenza di vty.</param>
        Friend Sub AggiornaTy(ByVal n As String, ByVal irig As Int32, ByVal vnz As Nullable(Of Double), ByVal vtx As Nullable(Of Double), ByVal vty As Double, ByVal vmx As Nullable(Of Double), ByVal vmy As Nullable(Of Double), ByVal vmz As Nullable(Of Double))

            ' Same rules as AggiornaNz, keyed on TagY.
            If String.IsNullOrEmpty(n) Then Return
            If irig < 0 Then Return

            If TagYMax.IndiceRiga < 0 OrElse TagYMax.TagY < vty Then
                TagYMax.NomeCaso = n
                TagYMax.IndiceRiga = irig
                If vnz.HasValue Then TagYMax.NorZ = vnz.Value
                If vtx.HasValue Then TagYMax.TagX = vtx.Value
                TagYMax.TagY = vty
                If vmx.HasValue Then TagYMax.MomX = vmx.Value
                If vmy.HasValue Then TagYMax.MomY = vmy.Value
                If vmz.HasValue Then TagYMax.MomZ = vmz.Value
            End If

            If TagYMin.IndiceRiga < 0 OrElse TagYMin.TagY > vty Then
                TagYMin.NomeCaso = n
                TagYMin.IndiceRiga = irig
                If vnz.HasValue Then TagYMin.NorZ = vnz.Value
                If vtx.HasValue Then TagYMin.TagX = vtx.Value
                TagYMin.TagY = vty
                If vmx.HasValue Then TagYMin.MomX = vmx.Value
                If vmy.HasValue Then TagYMin.MomY = vmy.Value
                If vmz.HasValue Then TagYMin.MomZ = vmz.Value
            End If

        End Sub

        ''' <summary>
        ''' Aggiorna le informazioni del momento flettente locale asse x.
        ''' </summary>
        ''' <param name="n">Nome del caso.</param>
        ''' <param name="irig">Indice della riga.</param>
        ''' <param name="vnz">Forza normale N_z [dan] in corrispondenza di vmx.</param>
        ''' <param name="vtx">Taglio locale asse x [dan] in corrispondenza di vmx.</param>
        ''' <param name="vty">Taglio locale asse y [dan] in corrispondenza di vmx.</param>
        ''' <param name="vmx">Momento flettente locale asse x [dan*cm].</param>
        ''' <param name="vmy">Momento flettente locale asse y [dan*cm] in corrispondenza di vmx.</param>
        ''' <param name="vmz">Momento torcente locale [dan*cm] in corrispondenza di vmx.</param>
        Friend Sub AggiornaMx(ByVal n As String, ByVal irig As Int32, ByVal vnz As Nullable(Of Double), ByVal vtx As Nullable(Of Double), ByVal vty As Nullable(Of Double), ByVal vmx As Double, ByVal vmy As Nullable(Of Double), ByVal vmz As Nullable(Of Double))

            ' Same rules as AggiornaNz, keyed on MomX.
            If String.IsNullOrEmpty(n) Then Return
            If irig < 0 Then Return

            If MomXMax.IndiceRiga < 0 OrElse MomXMax.MomX < vmx Then
                MomXMax.NomeCaso = n
                MomXMax.IndiceRiga = irig
                If vnz.HasValue Then MomXMax.NorZ = vnz.Value
                If vtx.HasValue Then MomXMax.TagX = vtx.Value
                If vty.HasValue Then MomXMax.TagY = vty.Value
                MomXMax.MomX = vmx
                If vmy.HasValue Then MomXMax.MomY = vmy.Value
                If vmz.HasValue Then MomXMax.MomZ = vmz.Value
            End If

            If MomXMin.IndiceRiga < 0 OrElse MomXMin.MomX > vmx Then
                MomXMin.NomeCaso = n
                MomXMin.IndiceRiga = irig
                If vnz.HasValue Then MomXMin.NorZ = vnz.Value
                If vtx.HasValue Then MomXMin.TagX = vtx.Value
                If vty.HasValue Then MomXMin.TagY = vty.Value
                MomXMin.MomX = vmx
                If vmy.HasValue Then MomXMin.MomY = vmy.Value
                If vmz.HasValue Then MomXMin.MomZ = vmz.Value
            End If

        End Sub

        ''' <summary>
        ''' Aggiorna le informazioni del momento flettente locale asse y.
        ''' </summary>
        ''' <param name="n">Nome del caso.</param>
        ''' <param name="irig">Indice della riga.</param>
        ''' <param name="vnz">Forza normale N_z [dan] in corrispondenza di vmy.</param>
        ''' <param name="vtx">Taglio locale asse x [dan] in corrispondenza di vmy.</param>
        ''' <param name="vty">Taglio locale asse y [dan] in corrispondenza di vmy.</param>
        ''' <param name="vmx">Momento flettente locale asse x [dan*cm] in corrispondenza di vmy.</param>
        ''' <param name="vmy">Momento flettente locale asse y [dan*cm].</param>
        ''' <param name="vmz">Momento torcente locale [dan*cm] in corrispondenza di vmy.</param>
        Friend Sub AggiornaMy(ByVal n As String, ByVal irig As Int32, ByVal vnz As Nullable(Of Double), ByVal vtx As Nullable(Of Double), ByVal vty As Nullable(Of Double), ByVal vmx As Nullable(Of Double), ByVal vmy As Double, ByVal vmz As Nullable(Of Double))

            ' Same rules as AggiornaNz, keyed on MomY.
            If String.IsNullOrEmpty(n) Then Return
            If irig < 0 Then Return

            If MomYMax.IndiceRiga < 0 OrElse MomYMax.MomY < vmy Then
                MomYMax.NomeCaso = n
                MomYMax.IndiceRiga = irig
                If vnz.HasValue Then MomYMax.NorZ = vnz.Value
                If vtx.HasValue Then MomYMax.TagX = vtx.Value
                If vty.HasValue Then MomYMax.TagY = vty.Value
                If vmx.HasValue Then MomYMax.MomX = vmx.Value
                MomYMax.MomY = vmy
                If vmz.HasValue Then MomYMax.MomZ = vmz.Value
            End If

            If MomYMin.IndiceRiga < 0 OrElse MomYMin.MomY > vmy Then
                MomYMin.NomeCaso = n
                MomYMin.IndiceRiga = irig
                If vnz.HasValue Then MomYMin.NorZ = vnz.Value
                If vtx.HasValue Then MomYMin.TagX = vtx.Value
                If vty.HasValue Then MomYMin.TagY = vty.Value
                If vmx.HasValue Then MomYMin.MomX = vmx.Value
                MomYMin.MomY = vmy
                If vmz.HasValue Then MomYMin.MomZ = vmz.Value
            End If

        End Sub

        ''' <summary>
        ''' Aggiorna le informazioni del momento torcente.
        ''' </summary>
        ''' <param name="n">Nome del caso.</param>
        ''' <param name="irig">Indice della riga.</param>
        ''' <param name="vnz">Forza normale N_z [dan] in corrispondenza di vmz.</param>
        ''' <param name="vtx">Taglio locale asse x [dan] in corrispondenza di vmz.</param>
        ''' <param name="vty">Taglio locale asse y [dan] in corrispondenza di vmz.</param>
        ''' <param name="vmx">Momento flettente locale asse x [dan*cm] in corrispondenza di vmz.</param>
        ''' <param name="vmy">Momento flettente locale asse y [dan*cm] in corrispondenza di vmz.</param>
        ''' <param name="vmz">Momento torcente locale [dan*cm].</param>
        Friend Sub AggiornaMz(ByVal n As String, ByVal irig As Int32, ByVal vnz As Nullable(Of Double), ByVal vtx As Nullable(Of Double), ByVal vty As Nullable(Of Double), ByVal vmx As Nullable(Of Double), ByVal vmy As Nullable(Of Double), ByVal vmz As Double)

            ' Same rules as AggiornaNz, keyed on MomZ.
            If String.IsNullOrEmpty(n) Then Return
            If irig < 0 Then Return

            If MomZMax.IndiceRiga < 0 OrElse MomZMax.MomZ < vmz Then
                MomZMax.NomeCaso = n
                MomZMax.IndiceRiga = irig
                If vnz.HasValue Then MomZMax.NorZ = vnz.Value
                If vtx.HasValue Then MomZMax.TagX = vtx.Value
                If vty.HasValue Then MomZMax.TagY = vty.Value
                If vmx.HasValue Then MomZMax.MomX = vmx.Value
                If vmy.HasValue Then MomZMax.MomY = vmy.Value
                MomZMax.MomZ = vmz
            End If

            If MomZMin.IndiceRiga < 0 OrElse MomZMin.MomZ > vmz Then
                MomZMin.NomeCaso = n
                MomZMin.IndiceRiga = irig
                If vnz.HasValue Then MomZMin.NorZ = vnz.Value
                If vtx.HasValue Then MomZMin.TagX = vtx.Value
                If vty.HasValue Then MomZMin.TagY = vty.Value
                If vmx.HasValue Then MomZMin.MomX = vmx.Value
                If vmy.HasValue Then MomZMin.MomY = vmy.Value
                MomZMin.MomZ = vmz
            End If

        End Sub
#End Region

    End Class
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Separatore tra una colonna e la successiva.
    ''' </summary>
    ''' <remarks>Se vuoto si usa il separatore di elenco della cultura corrente.</remarks>
    Public Property Separatore As String = ";"

    ''' <summary>
    ''' True (default) salta le righe anomale.
    ''' </summary>
    ''' <remarks>
    ''' Ignora le righe che non rispettano uno qualunque dei seguenti controlli:
    ''' * riga vuota.
    ''' * l'indice della colonna Caso è maggiore o uguale a zero ma il nome è vuoto.
    ''' * l'indice della colonna Nz è maggiore o uguale a zero ma Nz è assente (vuoto, non convertibile in Double).
    ''' * l'indice della colonna Tx è maggiore o uguale a zero ma Tx è assente (vuoto, non convertibile in Double).
    ''' * l'indice della colonna Ty è maggiore o uguale a zero ma Ty è assente (vuoto, non convertibile in Double).
    ''' * l'indice della colonna Mx è maggiore o uguale a zero ma Mx è assente (vuoto, non convertibile in Double).
    ''' * l'indice della colonna My è maggiore o uguale a zero ma My è assente (vuoto, non convertibile in Double).
    ''' * l'indice della colonna Mz è maggiore o uguale a zero ma Mz è assente (vuoto, non convertibile in Double).
    ''' </remarks>
    Public Property SaltaRigheAnomale As Boolean = True

    ''' <summary>
    ''' Esclude i nomi dei casi che non contengono le sottostringhe.
    ''' </summary>
    Public Property EscludiCasoSeNonContiene As String = String.Empty

    ''' <summary>
    ''' Esclude i nomi dei casi che contengono le sottostringhe.
    ''' </summary>
    Public Property EscludiCasoSeContiene As String = String.Empty

    ''' <summary>
    ''' Unità forze.
    ''' </summary>
    Public Property UnitaForze As UMis.UnitaForza = UMis.UnitaForza.DecaNewton

    ''' <summary>
    ''' Unità delle coppie.
    ''' </summary>
    Public Property UnitaCoppie As UMis.UnitaCoppia = UMis.UnitaCoppia.DecaNewtonPerCentimetro

    ''' <summary>
    ''' Indice colonna dell'elemento.
    ''' </summary>
    Public Property IndColElemento As Int32 = -1

    ''' <summary>
    ''' Indice colonna del caso.
    ''' </summary>
    Public Property IndColCaso As Int32 = -1

    ''' <summary>
    ''' Indice colonna della forza normale Nz [dan].
    ''' </summary>
    Public Property IndColNz As Int32 = -1

    ''' <summary>
    ''' Indice colonna del taglio locale asse x [dan].
    ''' </summary>
    Public Property IndColTx As Int32 = -1

    ''' <summary>
    ''' Indice colonna del taglio locale asse y [dan].
    ''' </summary>
    Public Property IndColTy As Int32 = -1

    ''' <summary>
    ''' Indice colonna del momento flettente locale asse x [dan cm].
    ''' </summary>
    Public Property IndColMx As Int32 = -1

    ''' <summary>
    ''' Indice colonna del momento flettente locale asse y [dan cm].
    ''' </summary>
    Public Property IndColMy As Int32 = -1

    ''' <summary>
    ''' Indice colonna del momento torcente locale [dan cm].
    ''' </summary>
    Public Property IndColMz As Int32 = -1

    ''' <summary>
    ''' Indice riga iniziale (default=-1=prima riga).
    ''' </summary>
    ''' <remarks>Se valore <0=prima riga.</remarks>
    Public Property RigaIniziale As Int32 = -1

    ''' <summary>
    ''' Indice riga finale (default=-1).
    ''' </summary>
    ''' <remarks>Se valore <0=ultima riga.</remarks>
    Public Property RigaFinale As Int32 = -1
#End Region

#Region "Metodi (Public)"
    ''' <summary>
    ''' Legge i dati delle azioni del file CSV.
    ''' </summary>
    ''' <param name="nf">Nome del file CSV.</param>
    ''' <returns>Dizionario con:
    ''' - key: nome dell'elemento.
    ''' - value: gruppo di sestetti associati.</returns>
    Public Function LeggiDati(ByVal nf As String) As Dictionary(Of String, GruppoSestetti)
        Dim res As Dictionary(Of String, GruppoSestetti) = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Any exception, including one from reading or parsing, makes this overload return
            ' Nothing instead of a partial dictionary. The file is opened with StreamReader's
            ' default UTF-8 encoding and byte-order-mark detection.
            sr = New StreamReader(nf)
            ' The StreamReader overload does not close the reader, so it is closed here on both
            ' the normal and the failing path.
            res = LeggiDati(sr)
            sr.Close()
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            Return Nothing
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Legge i dati delle azioni del file CSV.
    ''' </summary>
    ''' <param name="sr">StreamReader.</param>
    ''' <returns>Dizionario con:
    ''' - key: nome dell'elemento.
    ''' - value: gruppo di sestetti associati.</returns>
    Public Function LeggiDati(ByVal sr As StreamReader) As Dictionary(Of String, GruppoSestetti)

        Dim res As New Dictionary(Of String, GruppoSestetti)

        ' An empty or Nothing Separatore falls back to the list separator of CurrentCulture, not
        ' CurrentUICulture. The separator is matched as a whole string. StringSplitOptions.None
        ' keeps empty fields, so column indices stay aligned when a cell is blank.
        Dim seps() As String = {Separatore}
        If String.IsNullOrEmpty(Separatore) Then
            seps = {CultureInfo.CurrentCulture.TextInfo.ListSeparator}
        End If

        Dim nr As Int32 = 0
        While Not sr.EndOfStream

            ' The bound is checked before the next line is read, so RigaFinale is inclusive. With
            ' RigaFinale = 3 the lines with index 0 to 3 are handled, and the loop returns once nr
            ' reaches 4. Later lines stay unread in the reader.
            If RigaFinale >= 0 AndAlso nr > RigaFinale Then Return res

            Dim l As String = sr.ReadLine()

            ' Lines before RigaIniziale are still read and counted. This keeps nr and the stored
            ' IndiceRiga as indices of lines in the whole file, not of the selected range. With
            ' RigaIniziale = 2 the first line processed gets index 2.
            If RigaIniziale >= 0 AndAlso nr < RigaIniziale Then
                nr += 1
                Continue While
            End If

            ' From here on nr is one past the current line, which is why the updates below pass nr
            ' - 1. Blank, short and filtered lines still advance it.
            nr += 1

            ' With SaltaRigheAnomale False a blank line is processed like any other. It splits
            ' into a single field, so it can add a group under an empty element name with no
            ' values recorded.
            If String.IsNullOrWhiteSpace(l) Then
                If SaltaRigheAnomale Then Continue While
            End If

            Dim cc() As String = l.Split(seps, StringSplitOptions.None)
            If cc Is Nothing OrElse cc.Length <= 0 Then
                If SaltaRigheAnomale Then Continue While
            End If

            Dim gs As GruppoSestetti = Nothing

            If IndColElemento >= 0 Then

                ' A row too short to hold the element column is always skipped, even with
                ' SaltaRigheAnomale False.
                If cc.Length <= IndColElemento Then
                    Continue While
                End If

                Dim ne As String = cc(IndColElemento).Trim
                If String.IsNullOrWhiteSpace(ne) Then
                    ' With SaltaRigheAnomale False an empty element name becomes a key of its own.
                    If SaltaRigheAnomale Then Continue While
                End If

                ' All rows of the same element share one group, wherever they are in the file. The
                ' key is the trimmed name under the default string comparer, so names that differ
                ' only in case make separate groups.
                If Not res.TryGetValue(ne, gs) Then
                    gs = New GruppoSestetti(ne)
                    res.Add(ne, gs)
                End If

            Else

                ' Without an element column every row goes into a single group keyed "0". That is
                ' the only key ever added in this branch, so res("0") always finds it.
                If res.Count <= 0 Then
                    gs = New GruppoSestetti("0")
                    res.Add("0", gs)
                Else
                    gs = res("0")
                End If

            End If

            'Caso
            Dim nomeCaso As String = String.Empty
            ' A case column past the end of the row leaves the name empty, and the checks below
            ' treat it as missing.
            If IndColCaso >= 0 AndAlso cc.Length > IndColCaso Then
                nomeCaso = cc(IndColCaso).Trim
                If String.IsNullOrWhiteSpace(nomeCaso) Then nomeCaso = String.Empty
            End If

            ' Numbers are always read with the invariant culture, whatever the column separator or
            ' the user culture. "-1.25E3" parses to -1250, while "1,5" fails and the value counts
            ' as absent. NumberStyles.Float accepts a sign, a decimal point, an exponent and
            ' surrounding spaces, but no thousands separator.
            Dim nfi As IFormatProvider = CultureInfo.InvariantCulture.NumberFormat

            Dim vnz As Nullable(Of Double) = Nothing
            Dim vtx As Nullable(Of Double) = Nothing
            Dim vty As Nullable(Of Double) = Nothing
            Dim vmx As Nullable(Of Double) = Nothing
            Dim vmy As Nullable(Of Double) = Nothing
            Dim vmz As Nullable(Of Double) = Nothing

            'Nz [dan]
            If IndColNz >= 0 AndAlso cc.Length > IndColNz Then

                Dim s As String = cc(IndColNz).Trim
                If Not String.IsNullOrWhiteSpace(s) Then

                    Dim ndv As Double = 0
                    If Double.TryParse(s, Globalization.NumberStyles.Float, nfi, ndv) Then
                        ' The value is brought from UnitaForze to DecaNewton, the unit the
                        ' sestetti store, so extremes are compared in one unit whatever the file
                        ' uses.
                        vnz = UMis.ConvertiForza(ndv, UnitaForze, UMis.UnitaForza.DecaNewton)
                    End If

                End If

            End If

            'Tx [dan]
            If IndColTx >= 0 AndAlso cc.Length > IndColTx Then

                Dim s As String = cc(IndColTx).Trim
                If Not String.IsNullOrWhiteSpace(s) Then

                    Dim ndv As Double = 0
                    If Double.TryParse(s, Globalization.NumberStyles.Float, nfi, ndv) Then
                        vtx = UMis.ConvertiForza(ndv, UnitaForze, UMis.UnitaForza.DecaNewton)
                    End If

                End If

            End If

            'Ty [dan]
            If IndColTy >= 0 AndAlso cc.Length > IndColTy Then

                Dim s As String = cc(IndColTy).Trim
                If Not String.IsNullOrWhiteSpace(s) Then

                    Dim ndv As Double = 0
                    If Double.TryParse(s, Globalization.NumberStyles.Float, nfi, ndv) Then
                        vty = UMis.ConvertiForza(ndv, UnitaForze, UMis.UnitaForza.DecaNewton)
                    End If

                End If

            End If

            'Mx [dan*cm]
            If IndColMx >= 0 AndAlso cc.Length > IndColMx Then

                Dim s As String = cc(IndColMx).Trim
                If Not String.IsNullOrWhiteSpace(s) Then

                    Dim ndv As Double = 0
                    If Double.TryParse(s, Globalization.NumberStyles.Float, nfi, ndv) Then
                        ' Moments are brought from UnitaCoppie to DecaNewtonPerCentimetro, the
                        ' unit the sestetti store.
                        vmx = UMis.ConvertiCoppia(ndv, UnitaCoppie, UMis.UnitaCoppia.DecaNewtonPerCentimetro)
                    End If

                End If

            End If

            'My [dan*cm]
            If IndColMy >= 0 AndAlso cc.Length > IndColMy Then

                Dim s As String = cc(IndColMy).Trim
                If Not String.IsNullOrWhiteSpace(s) Then

                    Dim ndv As Double = 0
                    If Double.TryParse(s, Globalization.NumberStyles.Float, nfi, ndv) Then
                        vmy = UMis.ConvertiCoppia(ndv, UnitaCoppie, UMis.UnitaCoppia.DecaNewtonPerCentimetro)
                    End If

                End If

            End If

            'Mz [dan*cm]
            If IndColMz >= 0 AndAlso cc.Length > IndColMz Then

                Dim s As String = cc(IndColMz).Trim
                If Not String.IsNullOrWhiteSpace(s) Then

                    Dim ndv As Double = 0
                    If Double.TryParse(s, Globalization.NumberStyles.Float, nfi, ndv) Then
                        vmz = UMis.ConvertiCoppia(ndv, UnitaCoppie, UMis.UnitaCoppia.DecaNewtonPerCentimetro)
                    End If

                End If

            End If

            'Controlla il nome del caso
            If String.IsNullOrEmpty(nomeCaso) AndAlso IndColCaso >= 0 AndAlso SaltaRigheAnomale Then
                ' Components with a negative column index are optional. A configured column that
                ' is empty, unparsable or past the end of the row causes the whole row to be
                ' skipped when SaltaRigheAnomale is True, even if the other components are valid.
                Continue While
            End If

            'Controlla Nz
            If vnz Is Nothing AndAlso IndColNz >= 0 AndAlso SaltaRigheAnomale Then
                Continue While
            End If

            'Controlla Tx
            If vtx Is Nothing AndAlso IndColTx >= 0 AndAlso SaltaRigheAnomale Then
                Continue While
            End If

            'Controlla Ty
            If vty Is Nothing AndAlso IndColTy >= 0 AndAlso SaltaRigheAnomale Then
                Continue While
            End If

            'Controlla Mx
            If vmx Is Nothing AndAlso IndColMx >= 0 AndAlso SaltaRigheAnomale Then
                Continue While
            End If

            'Controlla My
            If vmy Is Nothing AndAlso IndColMy >= 0 AndAlso SaltaRigheAnomale Then
                Continue While
            End If

            'Controlla Mz
            If vmz Is Nothing AndAlso IndColMz >= 0 AndAlso SaltaRigheAnomale Then
                Continue While
            End If

            'Filtra caso
            If Not String.IsNullOrWhiteSpace(EscludiCasoSeNonContiene) AndAlso IndColCaso >= 0 Then
                ' The filters act only when there is a case column and the name is non-empty, so
                ' rows without a case name are never filtered. The whole EscludiCasoSeNonContiene
                ' text is matched as one substring, ordinal and case-sensitive. For example, "SLU"
                ' keeps "SLU_1" and drops "slu_1".
                If Not String.IsNullOrEmpty(nomeCaso) Then
                    If Not nomeCaso.Contains(EscludiCasoSeNonContiene) Then Continue While
                End If
            End If
            ' This filter runs after the other one, so a name is kept only if it contains
            ' EscludiCasoSeNonContiene and does not contain EscludiCasoSeContiene.
            If Not String.IsNullOrWhiteSpace(EscludiCasoSeContiene) AndAlso IndColCaso >= 0 Then
                If Not String.IsNullOrEmpty(nomeCaso) Then
                    If nomeCaso.Contains(EscludiCasoSeContiene) Then Continue While
                End If
            End If

            ' The update methods ignore an empty case name, so rows without one are recorded under
            ' "0".
            If String.IsNullOrEmpty(nomeCaso) Then nomeCaso = "0"

            ' Each component updates only its own maximum and minimum, so one row can be the
            ' extreme of several components at once. The other components are passed along to be
            ' stored with it.
            If vnz IsNot Nothing Then
                ' nr - 1 is the zero-based index of this line in the file, for example 0 for the
                ' first line. It is never negative, so the irig check in the update methods always
                ' passes here.
                gs.AggiornaNz(nomeCaso, nr - 1, CDbl(vnz), vtx, vty, vmx, vmy, vmz)
            End If

            If vtx IsNot Nothing Then
                gs.AggiornaTx(nomeCaso, nr - 1, vnz, CDbl(vtx), vty, vmx, vmy, vmz)
            End If

            If vty IsNot Nothing Then
                gs.AggiornaTy(nomeCaso, nr - 1, vnz, vtx, CDbl(vty), vmx, vmy, vmz)
            End If

            If vmx IsNot Nothing Then
                gs.AggiornaMx(nomeCaso, nr - 1, vnz, vtx, vty, CDbl(vmx), vmy, vmz)
            End If

            If vmy IsNot Nothing Then
                gs.AggiornaMy(nomeCaso, nr - 1, vnz, vtx, vty, vmx, CDbl(vmy), vmz)
            End If

            If vmz IsNot Nothing Then
                gs.AggiornaMz(nomeCaso, nr - 1, vnz, vtx, vty, vmx, vmy, CDbl(vmz))
            End If

        End While

        ' An empty file, or one where every line is skipped, yields an empty dictionary, not
        ' Nothing.
        Return res
    End Function
#End Region

End Class
