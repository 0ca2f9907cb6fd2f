' A tabbed information box about the program and the machine. The first tab shows title,
' description and version, which the property setters push straight into labels; the other tabs
' are filled only when selected. The key tab runs the licence check chosen by m_pro, using m_cmd,
' m_cod and m_dkey, and writes a demo, free or full status plus request links; the link handler
' then opens request forms that also depend on m_pro. The system tab builds a text report of user,
' process, time, memory and processor figures, and the assembly tab lists assemblies and drills
' into one on double-click. The error-reporting options live in fields mirrored with check boxes
' and text boxes.
Imports System.ComponentModel
Imports MideVan03.Chiave

''' <summary>
''' Informaizoni su programma e la macchina
''' </summary>
''' <remarks></remarks>
Partial Public Class EstCtrInfo

#Region "Variabili"

    ''' <summary>
    ''' Defaults match the DefaultValue attributes on the matching properties, so the designer
    ''' serializes only changed values. The title also labels messages and dialogs and is passed to
    ''' the directory, registry and password lookups.
    ''' </summary>
    Private m_titolo As String = "mideVan"
    Private m_info As String = "Programma di calcolo strutturale"
    Private m_ver As String = "1.0"
    ''' <summary>
    ''' The module list starts as a single Nessuno entry rather than an empty array; it is only
    ''' stored and returned here.
    ''' </summary>
    Private m_mod() As IndiceModulo = {IndiceModulo.Nessuno}
    ''' <summary>
    ''' Command line override: when empty, GeneraInfoChiave reads the process command line instead.
    ''' </summary>
    Private m_cmd As String = ""
    ''' <summary>
    ''' Code compared with registry data and stored user data in the key check, and handed to the
    ''' code-entry form.
    ''' </summary>
    Private m_cod As String = ""
    ''' <summary>
    ''' Selects which branch of the key check runs. The default is the hardware key, so with no key
    ''' data set the tab reports a demo unless the fixed password check passes.
    ''' </summary>
    Private m_pro As Est.LivelloProtezione = Est.LivelloProtezione.ChiaveHW
    ''' <summary>
    ''' Key data supplied by the host; Nothing makes the hardware branch report that no information
    ''' is available and treat the key as violated.
    ''' </summary>
    Private m_dkey As MideVan03.DatiChiave = Nothing

    ''' <summary>
    ''' These start True while the designer leaves the check boxes unchecked. The constructor copies
    ''' them into the boxes, so field and box agree from the start.
    ''' </summary>
    Private m_err_sft As Boolean = True
    Private m_err_rel As Boolean = True
    Private m_err_iem As Boolean = True
    ''' <summary>
    ''' Sender and server text reach their text boxes only through the property setters.
    ''' </summary>
    Private m_err_mitt As String = String.Empty
    Private m_err_smtp As String = String.Empty

#End Region

#Region "Costruttore"

    Public Sub New()
        MyBase.New()

        ' The check boxes exist only after InitializeComponent, so the copy below must follow it.
        Me.InitializeComponent()

        ' Setting Checked raises CheckedChanged, whose handlers write the same value back to the
        ' fields.
        c_err_file.Checked = m_err_sft
        c_err_log.Checked = m_err_rel
        c_err_email.Checked = m_err_iem

    End Sub

#End Region

#Region "Eventi"


#End Region

#Region "Proprieta"

    ''' <summary>
    ''' The setter also refreshes the label, so assigning the title at run time updates the first
    ''' tab at once.
    ''' </summary>
    <Category("MideVan")> _
    <System.ComponentModel.Description("Titolo del programma")> _
    <DefaultValue("mideVan")> _
    Public Property InfoTitolo() As String
        Get
            Return m_titolo
        End Get
        Set(ByVal value As String)
            m_titolo = value

            c_labTitolo.Text = m_titolo

        End Set
    End Property

    <Category("MideVan")> _
    <System.ComponentModel.Description("Descrizione del programma")> _
    <DefaultValue("Programma di calcolo strutturale")> _
    Public Property InfoDescrizione() As String
        Get
            Return m_info
        End Get
        Set(ByVal value As String)
            m_info = value
            c_labDesc.Text = m_info
        End Set
    End Property

    <Category("MideVan")> _
    <System.ComponentModel.Description("Versione")> _
    <DefaultValue("1.0")> _
    Public Property InfoVersione() As String
        Get
            Return m_ver
        End Get
        Set(ByVal value As String)
            m_ver = value
            ' Shown with a prefix, e.g. a value of 2.3 gives "Versione 2.3".
            c_labVersione.Text = "Versione " & m_ver
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so this and the other hidden
    ''' properties must be set in code before the key tab is opened.
    ''' </summary>
    <Browsable(False)> _
     <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoRigaComando() As String
        Get
            Return m_cmd
        End Get
        Set(ByVal value As String)
            m_cmd = value
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public Property InfoModulo() As IndiceModulo()
        Get
            Return m_mod
        End Get
        Set(ByVal value As IndiceModulo())
            m_mod = value

        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
 Public Property InfoCodice() As String
        Get
            Return m_cod
        End Get
        Set(ByVal value As String)
            m_cod = value
        End Set
    End Property


    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoProtezione() As Est.LivelloProtezione
        Get
            Return m_pro
        End Get
        Set(ByVal value As Est.LivelloProtezione)
            m_pro = value

        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoChiave() As MideVan03.DatiChiave
        Get
            Return m_dkey
        End Get
        Set(ByVal value As MideVan03.DatiChiave)
            m_dkey = value

        End Set
    End Property

    ''' <summary>
    ''' Each Boolean setter also ticks or unticks its box; user clicks flow back through the
    ''' CheckedChanged handlers at the end of the class.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoErrSalvaFile() As Boolean
        Get
            Return m_err_sft
        End Get
        Set(ByVal value As Boolean)
            m_err_sft = value
            c_err_file.Checked = m_err_sft
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoErrRegistraEventLog() As Boolean
        Get
            Return m_err_rel
        End Get
        Set(ByVal value As Boolean)
            m_err_rel = value
            c_err_log.Checked = m_err_rel
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoErrInviaEMail() As Boolean
        Get
            Return m_err_iem
        End Get
        Set(ByVal value As Boolean)
            m_err_iem = value
            c_err_email.Checked = m_err_iem
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoErrEMailMittente() As String
        Get
            Return m_err_mitt
        End Get
        Set(ByVal value As String)
            m_err_mitt = value
            ' Only the setter copies into the box.
            c_err_mitt.Text = m_err_mitt
        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoErrEMailServer() As String
        Get
            Return m_err_smtp
        End Get
        Set(ByVal value As String)
            m_err_smtp = value
            c_err_smtp.Text = m_err_smtp
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Rebuilds the key tab each time it is selected. It resolves the program folders, runs the
    ''' check chosen by m_pro, reports the status through the message listener and, when the check
    ''' fails, appends the request links that c_ch_txt_LinkClicked reacts to.
    ''' </summary>
    Private Sub GeneraInfoChiave()


        Dim progAutonomo, ok As Boolean
        Dim macroprog As String

        Dim dc As New MideVan03.DatiCartelle
        Dim ChiaveViolata As Boolean
        Dim ascoltatore As IMsgAscoltatore
        Dim dir As EstPrinera.InterfacciaMessaggi
        Dim DatiModuloRegistry As New EstWinRegistry.DatiModulo

        Dim cartella As String = String.Empty
        Dim ProtezioneSoft As Boolean
        Dim ChiaveLibera As Boolean

        ' Clearing first stops repeated tab selections from stacking link text.
        c_ch_txt.Clear()

        ' Messages from the directory, key and registry calls all go to c_msg, wrapped once for
        ' the calls that take the message interface.
        ascoltatore = c_msg
        dir = New EstPrinera.InterfacciaMessaggi(ascoltatore)

        ' An empty override falls back to the process command line, which then decides whether the
        ' program runs standalone.
        If m_cmd = String.Empty Then
            macroprog = Microsoft.VisualBasic.Command()
        Else
            macroprog = m_cmd
        End If

        'Leggi direttori
        progAutonomo = QuasaRix.Direttori.ProgAutonomo(macroprog, m_titolo, dir)

        ' A standalone run and an integrated run read their folders differently; both fill dc,
        ' whose folders the password and user-data checks below use.
        If progAutonomo Then
            ok = QuasaRix.Direttori.LeggiDirAutonomo(m_titolo, String.Empty, False, dir, dc, macroprog)

            ' If the folders cannot be read, the method returns with no status message and an
            ' empty key text box.
            If ok = False Then
                Return
            End If
            ProtezioneSoft = False
        Else
            ok = QuasaRix.Direttori.LeggiDirPrinera(m_titolo, dir, dc, macroprog)

            If ok = False Then
                Return
            End If

            If MideVan03.FunzioniBanali.LegPrineraIni(dc.dirimp, "MENU.sistema", cartella) Then
                If cartella = "4" Then
                    ProtezioneSoft = True
                Else
                    ProtezioneSoft = False
                End If
            Else
                ProtezioneSoft = False
            End If

        End If

        'Leggi chiave
        Select Case m_pro
            ' Hardware key: only a found key on a non-standalone run passes. For example, trovata
            ' True with progAutonomo True still counts as violated. A failed key falls back to the
            ' fixed password check, and passing that check marks the version as free rather than
            ' full.
            Case Est.LivelloProtezione.ChiaveHW
                If m_dkey Is Nothing Then
                    dir.Messaggio("Chiave HW: nessuna informazione disponibile.", m_titolo, MideVan03.TipoMessaggio.Avviso)

                    ChiaveViolata = True
                Else
                    dir.Messaggio("IDC: " & m_dkey.idc, m_titolo, MideVan03.TipoMessaggio.Informazione)
                    dir.Messaggio("IDM: " & m_dkey.idm, m_titolo, MideVan03.TipoMessaggio.Informazione)
                    dir.Messaggio("dachi: " & m_dkey.dachi, m_titolo, MideVan03.TipoMessaggio.Informazione)
                    If m_dkey.trovata And progAutonomo = False Then
                        ChiaveViolata = False
                    Else
                        ChiaveViolata = True
                    End If
                End If

                ChiaveLibera = False

                If ChiaveViolata Then
                    If MideVan03.PwdSecca.LetturaPasswordSecca(dir, m_titolo, dc.diroot) Then
                        ChiaveViolata = False
                        ChiaveLibera = True
                    End If
                End If

            Case Est.LivelloProtezione.Crittografia
                ' Registry data for this title and code; a return value of 0 counts as valid, and
                ' any other value gives the demo.
                EstWinRegistry.LeggiRegistro(m_titolo, m_cod, ascoltatore, DatiModuloRegistry)

                If DatiModuloRegistry.Ritorno = 0 Then
                    ChiaveViolata = False
                Else
                    ChiaveViolata = True
                End If


                ChiaveLibera = False

            Case Est.LivelloProtezione.PasswordSecca
                ' Passing the fixed password here gives a full version, unlike the hardware
                ' fallback above, which gives a free one.
                If MideVan03.PwdSecca.LetturaPasswordSecca(dir, m_titolo, dc.diroot) Then
                    ChiaveViolata = False
                Else
                    ChiaveViolata = True

                End If

                ChiaveLibera = False

            Case Est.LivelloProtezione.IdChiaveSecca
                ' Starts violated, so a failed read and a mismatch both leave the demo status.
                ' cartella is reused to receive the stored key id, which String.Compare checks
                ' case-sensitively against m_cod.
                ChiaveViolata = True

                If EstPrinera.LeggiDatiUtente("idchiave", cartella, dc.dirimp, m_titolo, ascoltatore) Then
                    If String.Compare(cartella, m_cod) = 0 Then
                        ChiaveViolata = False
                    End If
                End If

                ChiaveLibera = False

            Case Est.LivelloProtezione.Libera
                ChiaveViolata = False
                ChiaveLibera = True

            Case Else
                ' Any other level, including Nessuno, is delegated to Est.ControlloChiave.
                ChiaveViolata = Est.ControlloChiave(m_pro)
                ChiaveLibera = False

        End Select

        ' A violation wins over the free flag, so exactly one of the three status lines is
        ' written.
        If ChiaveViolata Then
            ascoltatore.Messaggio("VERSIONE DEMO", m_titolo, Msg.TipoMessaggio.Informazione)
        ElseIf ChiaveLibera Then
            ascoltatore.Messaggio("VERSIONE LIBERA", m_titolo, Msg.TipoMessaggio.Informazione)
        Else
            ascoltatore.Messaggio("VERSIONE COMPLETA", m_titolo, Msg.TipoMessaggio.Informazione)
        End If

        ' The appended link texts must match exactly the strings tested in c_ch_txt_LinkClicked,
        ' or clicking them does nothing.
        If ChiaveViolata Then
            Select Case m_pro
                Case Est.LivelloProtezione.ChiaveHW
                    ' DetectUrls makes the rich text box turn the appended addresses into links
                    ' that raise LinkClicked.
                    c_ch_txt.DetectUrls = True

                    c_ch_txt.AppendText(System.Environment.NewLine + System.Environment.NewLine)
                    c_ch_txt.AppendText("Richiedi password: ")
                    c_ch_txt.AppendText("mailto:studio@calc.example")


                Case Est.LivelloProtezione.Crittografia, Est.LivelloProtezione.PasswordSecca, Est.LivelloProtezione.IdChiaveSecca
                    c_ch_txt.DetectUrls = True

                    c_ch_txt.AppendText(System.Environment.NewLine + System.Environment.NewLine)
                    c_ch_txt.AppendText("Registrati: ")
                    c_ch_txt.AppendText("mailto:studio@calc.example")
                    c_ch_txt.AppendText(System.Environment.NewLine)
                    c_ch_txt.AppendText("Inserisci password ottenuta ")
                    c_ch_txt.AppendText("da http://www.calc.example")

                Case Est.LivelloProtezione.Libera
                    c_ch_txt.DetectUrls = False

                    c_ch_txt.AppendText(System.Environment.NewLine + System.Environment.NewLine)
                    c_ch_txt.AppendText("Per informazioni: ")
                    c_ch_txt.AppendText("mailto:studio@calc.example")

            End Select


        End If
    End Sub


    ''' <summary>
    ''' Builds a plain text report in sections separated by blank lines. The same few string locals
    ''' receive the results of each App call, so each section must be appended before the next call
    ''' overwrites them. For example, macchina holds the machine name, then the count of identical
    ''' processes, then the usage time, then the total processor time.
    ''' </summary>
    Private Sub GeneraInfoSistema()
        Dim utente, dominio, macchina, processo1, processo2 As String
        Dim cn, istanze, pareggio, attuali As String

        Dim sb As New System.Text.StringBuilder

        utente = String.Empty
        dominio = String.Empty
        macchina = String.Empty

        cn = String.Empty
        processo1 = String.Empty
        processo2 = String.Empty
        istanze = String.Empty
        pareggio = String.Empty
        attuali = String.Empty

        'Informazioni sull'utente
        App.InfoUtente(utente, dominio, macchina)

        sb.Append("Utente:")
        sb.Append(System.Environment.NewLine)
        sb.Append(" - Nome: " & utente)
        sb.Append(System.Environment.NewLine)
        sb.Append(" - Dominio : " & dominio)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Macchina: " & macchina)

        sb.Append(System.Environment.NewLine)
        sb.Append(System.Environment.NewLine)

        'Informazioni sul processo

        App.InfoProcessoNome(utente, dominio)
        ' The count of identical running processes is turned into text and shown as the number of
        ' instances.
        macchina = App.ProcessiIdenticiAttivi.ToString

        sb.Append("Applicazione:")
        sb.Append(System.Environment.NewLine)
        sb.Append(" - Processo: " & utente)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Istanze: " & macchina)

        sb.Append(System.Environment.NewLine)
        sb.Append(System.Environment.NewLine)

        'Uso tempo
        App.InfoProcessoTempo(utente, dominio, macchina)

        sb.Append("Statistiche di utilizzo:")
        sb.Append(System.Environment.NewLine)
        sb.Append(" - Ora di avvio: " & utente)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Ora attuale: " & dominio)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Utilizzo: " & macchina)
        sb.Append(System.Environment.NewLine)
        sb.Append(System.Environment.NewLine)

        'Uso memoria
        App.InfoProcessoMemoria(utente, dominio, macchina, cn, processo1, processo2, istanze, pareggio, attuali)

        ' Of the nine values the memory call fills, only the first, sixth, eighth and ninth are
        ' shown.
        sb.Append("Utilizzo Memoria:")
        sb.Append(System.Environment.NewLine)
        sb.Append(" - Virtuale: " & utente)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Virtuale Max.: " & processo2)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Fisica: " & pareggio)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Fisica Max.: " & attuali)

        sb.Append(System.Environment.NewLine)
        sb.Append(System.Environment.NewLine)

        'Uso processore
        App.InfoProcessoTempoProcessore(utente, dominio, macchina)

        sb.Append("Utilizzo Processore:")
        sb.Append(System.Environment.NewLine)
        sb.Append(" - Programma: " & utente)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Sistema : " & dominio)

        sb.Append(System.Environment.NewLine)
        sb.Append(" - Totale: " & macchina)

        ' The whole report replaces the box text, so reselecting the tab refreshes the figures
        ' rather than appending to them.
        c_sis_txt.Text = sb.ToString

    End Sub

    Private Sub GeneraInfoAssembly()
        ' Fills the assembly list with its default view; double-clicking row 0 later restores this
        ' same view.
        App.InfoAssembly(c_asm_lis, True)

    End Sub

#Region "Eventi controlli interni"

    Private Sub c_linkHome_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles c_linkHome.LinkClicked
        ' Any failure to open the browser is swallowed so the dialog stays open; the mail link
        ' below does the same.
        Try

            Process.Start("http://www.calc.example")

        Catch ex As Exception

        End Try
    End Sub


    Private Sub c_linkMail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles c_linkMail.LinkClicked
        Try

            Process.Start("mailto:studio@calc.example?SUBJECT=Richiesta Informazioni")

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reacts only to the two exact link texts written by GeneraInfoChiave. The mail link opens a
    ''' password request form for the hardware key, or a code request form for the three code-based
    ''' levels. The web link opens the code-entry form prefilled with m_cod. Each form is shown
    ''' modally and is owned by this control.
    ''' </summary>
    Private Sub c_ch_txt_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles c_ch_txt.LinkClicked
        Dim frmPwd As EstFrmRichiediPwd
        Dim frmCod As EstFrmRichiediCod
        Dim frmInserisciCod As EstFrmInserisciCod
        Dim urlText As String

        urlText = e.LinkText

        If urlText = "mailto:studio@calc.example" Then
            Select Case m_pro
                Case Est.LivelloProtezione.ChiaveHW
                    frmPwd = New EstFrmRichiediPwd
                    frmPwd.InfoTitolo = m_titolo
                    frmPwd.ShowDialog(Me)

                Case Est.LivelloProtezione.Crittografia, Est.LivelloProtezione.PasswordSecca, Est.LivelloProtezione.IdChiaveSecca
                    frmCod = New EstFrmRichiediCod
                    frmCod.InfoTitolo = m_titolo
                    frmCod.ShowDialog(Me)

                ' Nessuno opens no form.
                Case Est.LivelloProtezione.Nessuno

            End Select

        ElseIf urlText = "http://www.calc.example" Then
            frmInserisciCod = New EstFrmInserisciCod
            frmInserisciCod.InfoCodice = m_cod
            frmInserisciCod.InfoTitolo = m_titolo

            frmInserisciCod.ShowDialog(Me)

        End If

    End Sub

    ''' <summary>
    ''' Tabs are built lazily on selection. Index 0 needs no work because the properties set its
    ''' labels, and each reselection of the other tabs regenerates their content.
    ''' </summary>
    Private Sub c_tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
        If c_tab.SelectedIndex = 1 Then
            GeneraInfoChiave()

        ElseIf c_tab.SelectedIndex = 2 Then
            GeneraInfoSistema()

        ElseIf c_tab.SelectedIndex = 3 Then
            GeneraInfoAssembly()

        End If
    End Sub

    Private Sub c_asm_lis_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_asm_lis.DoubleClick
        If Me.c_asm_lis.SelectedItems.Count <= 0 Then
            Return
        End If

        ' Row 0 acts as a back entry that restores the default list.
        If Me.c_asm_lis.SelectedItems(0).Index = 0 Then
            App.InfoAssembly(Me.c_asm_lis, True)

        Else

            Try
                Dim percorso As String


                ' The fifth column's text is passed to a reflection-only load, which inspects the
                ' assembly without running its code. Any failure shows the message and returns to
                ' the default list.
                percorso = Me.c_asm_lis.SelectedItems(0).SubItems(4).Text

                Dim asm As System.Reflection.Assembly
                asm = System.Reflection.Assembly.ReflectionOnlyLoad(percorso)

                App.InfoAssembly(Me.c_asm_lis, asm, "Assembly " & percorso, "Assembly collegati a " & percorso, True)

            Catch ex As Exception
                MessageBox.Show(ex.Message, m_titolo, MessageBoxButtons.OK, MessageBoxIcon.Error)
                App.InfoAssembly(Me.c_asm_lis, True)

            End Try

        End If
    End Sub

    Private Sub c_err_file_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_err_file.CheckedChanged
        ' Keeps the field in step with user clicks, so the getter reports the current state of the
        ' box.
        m_err_sft = c_err_file.Checked
    End Sub

    Private Sub c_err_log_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_err_log.CheckedChanged
        m_err_rel = c_err_log.Checked
    End Sub

    Private Sub c_err_email_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_err_email.CheckedChanged
        m_err_iem = c_err_email.Checked
    End Sub

#End Region

End Class
