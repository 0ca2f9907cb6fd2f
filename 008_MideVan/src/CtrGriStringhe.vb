Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<System.ComponentModel.DefaultEvent("ISGriTextChanging")> _
Partial Public Class CtrGriStringhe
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.c_fit = New System.Windows.Forms.Button()
        Me.c_com = New System.Windows.Forms.ComboBox()
        Me.c_txt = New MideVan.CtrTextBoxEx()
        Me.c_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_dlgcol = New MideVan.AppDlgColore(Me.components)
        Me.c_pan = New System.Windows.Forms.Panel()
        Me.c_dec = New System.Windows.Forms.NumericUpDown()
        Me.c_chk = New System.Windows.Forms.CheckBox()
        CType(Me.c_dec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_fit
        '
        Me.c_fit.Location = New System.Drawing.Point(10, 10)
        Me.c_fit.Name = "c_fit"
        Me.c_fit.Size = New System.Drawing.Size(1, 1)
        Me.c_fit.TabIndex = 0
        Me.c_fit.UseVisualStyleBackColor = True
        Me.c_fit.Visible = False
        '
        'c_com
        '
        Me.c_com.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_com.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_com.FormattingEnabled = True
        Me.c_com.IntegralHeight = False
        Me.c_com.ItemHeight = 10
        Me.c_com.Location = New System.Drawing.Point(143, 26)
        Me.c_com.Name = "c_com"
        Me.c_com.Size = New System.Drawing.Size(121, 16)
        Me.c_com.TabIndex = 1
        Me.c_com.Visible = False
        '
        'c_txt
        '
        Me.c_txt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.c_txt.Location = New System.Drawing.Point(189, 71)
        Me.c_txt.Name = "c_txt"
        Me.c_txt.Size = New System.Drawing.Size(75, 13)
        Me.c_txt.TabIndex = 3
        Me.c_txt.Visible = False
        '
        'c_dlgcol
        '
        Me.c_dlgcol.ColColore = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        '
        'c_pan
        '
        Me.c_pan.Location = New System.Drawing.Point(143, 10)
        Me.c_pan.Name = "c_pan"
        Me.c_pan.Size = New System.Drawing.Size(10, 10)
        Me.c_pan.TabIndex = 4
        Me.c_pan.Visible = False
        '
        'c_dec
        '
        Me.c_dec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.c_dec.InterceptArrowKeys = False
        Me.c_dec.Location = New System.Drawing.Point(0, 0)
        Me.c_dec.Name = "c_dec"
        Me.c_dec.Size = New System.Drawing.Size(120, 16)
        Me.c_dec.TabIndex = 5
        Me.c_dec.Visible = False
        '
        'c_chk
        '
        Me.c_chk.BackColor = System.Drawing.Color.Transparent
        Me.c_chk.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_chk.Location = New System.Drawing.Point(102, 67)
        Me.c_chk.Name = "c_chk"
        Me.c_chk.Size = New System.Drawing.Size(13, 13)
        Me.c_chk.TabIndex = 6
        Me.c_chk.UseVisualStyleBackColor = False
        Me.c_chk.Visible = False
        '
        'CtrGriStringhe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.c_chk)
        Me.Controls.Add(Me.c_dec)
        Me.Controls.Add(Me.c_pan)
        Me.Controls.Add(Me.c_txt)
        Me.Controls.Add(Me.c_com)
        Me.Controls.Add(Me.c_fit)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Name = "CtrGriStringhe"
        Me.Size = New System.Drawing.Size(288, 152)
        CType(Me.c_dec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_fit As System.Windows.Forms.Button
    Friend WithEvents c_com As System.Windows.Forms.ComboBox
    Friend WithEvents c_txt As MideVan.CtrTextBoxEx
    Friend WithEvents c_tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents c_dlgcol As MideVan.AppDlgColore
    Friend WithEvents c_pan As System.Windows.Forms.Panel
    Friend WithEvents c_dec As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_chk As System.Windows.Forms.CheckBox

#Region "DICHIARAZIONI COSTANTI"
    Private Const m_dst As Integer = 6 ' Deve essere <= allo spessore minimo della fonte
#End Region

#Region "EVENTI E GESTORI"
    ''' <summary>
    ''' The DefaultEvent attribute on the class names this event by string, so renaming it means
    ''' updating that string too.
    ''' </summary>
    Public Event ISGriTextChanging As ISGriTextChangingEventHandler
    Public Event ISGriTextChanged As ISGriTextChangedEventHandler
    Public Event ISGriSelectedIndexChanged As ISGriSelectedIndexChangedEventHandler
    Public Event ISGriRegionPasted As ISGriRegionPastedEventHandler
    Public Event ISGriRegionCopied As ISGriRegionCopiedEventHandler
    Public Event ISGriPaste As ISGriPasteEventHandler
    Dim e_userpaint As ISGriUserPaintEventHandler = Nothing
    Dim e_userpaintea As New ISGriUserPaintEventArgs
    Public Event ISGriMouseClick As ISGriMouseClickEventHandler
    Public Event ISGriMouseDoubleClick As ISGriMouseDoubleClickEventHandler
#End Region

#Region "VARIABILI"
    Dim m_eventoff As Boolean 'Nasconde eventi
    Dim m_tseg As TabTipoSegnalazione 'Variabile privata Tipo segnlazione
    Dim m_str As SDaTMatrix(Of TabDatoCella) 'Matrice attributi
    Dim WithEvents m_crig As TabRighe 'Matrice delle referenze alle proprieta delle righe
    Dim WithEvents m_ccol As TabColonne 'Matrice delle referenze alle proprieta della prima riga della griglia
    Dim m_lci As Integer 'Larghezza di inizio colonna
    Dim m_ari As Integer 'Altezza di inizio riga
    Dim m_bi As Boolean 'Colore dello sfondo
    Dim m_ron As Boolean 'Cella in sola lettura
    Dim m_vttm As Boolean 'Variabile privata visualizzazione dei tooltip del mouse
    Dim m_psm As Boolean 'Attiva il prevts
    Dim m_pst As Boolean 'Attiva il paste singolo
    Dim m_psn As Boolean 'Attiva il paste numerico
    Dim m_vss As Boolean 'Variabile privata visualizzazione del suggerimento
    Dim m_aacsv As Boolean 'Abilitazione alla modifica del contenuto delle celle visibili
    Dim m_isum As Boolean 'Utilizzato per intercettare un int
    Dim m_dcatr As Boolean 'Doppio click abbinato a modifica testo
    Dim m_sf As StringFormat 'Contiene la formattazione del rettangolo
    Dim m_vcv As Boolean 'Barra di scorrimento verticale attiva
    Dim m_atc As Integer 'Area di testo che deve essere visibile
    Dim m_ltc As Integer 'Larghezza totale delle colonne
    Dim m_csi As Integer 'Indice i cella corrente (0..)
    Dim m_csj As Integer 'Indice j cella corrente (0..)
    Dim m_sni As Integer 'Scorrimento imposto alla riga corrente
    Dim m_snj As Integer 'Scorrimento imposto alla colonna corrente
#End Region

#Region "COSTRUTTORE DISTRUTTORE"
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        ' Inizializzo gli eventi di controllo
        m_eventoff = False
        ' Inizializzo le variabili con impostazioni non standard della griglia 
        m_tseg = TabTipoSegnalazione.SuSingolaModifica 'variabile privata Tipo segnalazione
        ' Creo la matrice contenitore delle caratteristiche delle celle
        m_str = New SDaTMatrix(Of TabDatoCella)(0, 0) 'creo una matrice su cui lavorare
        ' Rows and columns start empty, matching the 0 x 0 cell matrix.
        m_crig = New TabRighe(0)
        m_ccol = New TabColonne(0)
        ' Inizializzo le variabili standard della griglia
        m_lci = 40 'larghezza di inizio colonna --> intera
        m_ari = 20 'altezza di inizio riga --> intera
        m_bi = False 'colore dello sfondo 'lo sfondo è sempre trasparente
        ' Inizializzo le variabili dedicate che serviranno solo al programma
        m_ron = False 'celle in sola lettura --> booleano
        m_vttm = True 'variabile privata visualizzazione dei tooltip del mouse
        m_psm = False 'attiva il prevts
        m_pst = True 'attiva il paste singolo
        m_psn = True 'attiva il paste numerico
        m_vss = False 'variabile privata visualizzazione del suggerimento
        m_aacsv = False 'abilitazione alla modifica del contenuto delle celle visibili 
        m_isum = False 'utilizzato per intercettare un int
        m_dcatr = False 'doppio click abbinato a modifica testo
        ' Cell text stays on one line, is cut with an ellipsis when it does not fit, is
        ' right-aligned in left-to-right layout and is vertically centred.
        m_sf = New StringFormat(StringFormatFlags.NoWrap) 'contiene la formattazione del rettangolo
        m_sf.Trimming = StringTrimming.EllipsisCharacter
        m_sf.Alignment = StringAlignment.Far
        m_sf.LineAlignment = StringAlignment.Center
        m_vcv = False 'barra di scorrimento verticale attiva
        m_atc = 0 'area di testo che deve essere visibile
        m_ltc = 0 'larghezza totale delle colonne
        ' -1 means no current cell, so the setters never touch an editor until a real cell becomes
        ' current.
        m_csi = -1 'indice i cella corrente (0..)
        m_csj = -1 'indice j cella corrente (0..)
        m_sni = 0 'scorrimento imposto alla riga corrente
        m_snj = 0 'scorrimento imposto alla colonna corrente
        ' Ottimizzo il refresh standard
        SetStyle(ControlStyles.DoubleBuffer, True)           ' Doppio buffer
        ' Windows Forms only double-buffers when UserPaint and AllPaintingInWmPaint are also set,
        ' so these three styles work as a set; UpdateStyles applies them at once.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)   ' Non cancella il background
        SetStyle(ControlStyles.UserPaint, True)              ' Gestisce totalmente la grafica
        ' Repaints the whole control on resize, since column widths and the visible area depend on
        ' its size.
        SetStyle(ControlStyles.ResizeRedraw, True)           ' Ridisegna tutto se ridimensionato
        UpdateStyles()
    End Sub
#End Region

#Region "PROPRIETA GRIDATOCELLA"
    ''' =======================================================================
    ''' <summary>
    ''' Matrice dei dati delle celle
    ''' </summary>
    ''' <param name="i">indice delle righe (0..)</param>
    ''' <param name="j">indice delle colonne (0..)</param>
    ''' =======================================================================
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Default ReadOnly Property GriDatoCella(ByVal i As Integer, ByVal j As Integer) As TabDatoCella
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaStringa(ByVal i As Integer, ByVal j As Integer) As TabDCStringa
        Get
            ' Each typed accessor converts the stored cell to its own kind; asking for the wrong
            ' kind on a cell fails that conversion.
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaElencoStringhe(ByVal i As Integer, ByVal j As Integer) As TabDCElencoStringhe
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaNumero(ByVal i As Integer, ByVal j As Integer) As TabDCNumero
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaColore(ByVal i As Integer, ByVal j As Integer) As TabDCColore
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaDatoUtente(ByVal i As Integer, ByVal j As Integer) As TabDCDatoUtente
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaDecimale(ByVal i As Integer, ByVal j As Integer) As TabDCDecimale
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
    Private ReadOnly Property GriDatoCellaBooleano(ByVal i As Integer, ByVal j As Integer) As TabDCBooleano
        Get
            Return Me.m_str(i, j)
        End Get
    End Property
#End Region

#Region "PROPRIETA-STRINGHE"
    ''' =======================================================================
    ''' <summary>
    ''' Valore della Stringa
    ''' </summary>
    ''' <value>stringa</value>
    ''' =======================================================================
    Property GriValoreStringa(ByVal i As Integer, ByVal j As Integer) As String
        Get
            'Restituisco il testo
            Return Me.GriDatoCella(i, j).Testo
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so changing one to the other
            ' does nothing. An unchanged value returns early: Errore stays as it was and no
            ' repaint happens.
            If Me.GriDatoCella(i, j).Testo <> Value Then
                'Genero gli attributi
                Me.m_eventoff = True
                ' m_eventoff ("Nasconde eventi") is set before the cell and the editor change and
                ' cleared only after, so every editor update in between runs with it True.
                Me.GriDatoCella(i, j).Testo = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_txt.Text = Value
                    ' Setting Text leaves the caret at the start; reselecting the whole text keeps
                    ' the new value fully selected in the editor.
                    Me.c_txt.SelectAll()
                    ' Runs after Errore has been cleared, and only for the current cell, so the
                    ' open editor reflects the cleared state.
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                ' The whole control is invalidated because the changed cell may not be the current
                ' one and must still be repainted.
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

#Region "PROPRIETA-INDICI"
    ''' =======================================================================
    ''' <summary>
    ''' Indice dell'elemento nell'elenco stringhe e partendo da 0
    ''' </summary>
    ''' <value>indice</value>
    ''' =======================================================================
    Property GriValoreIndice(ByVal i As Integer, ByVal j As Integer) As Integer
        Get
            'Restituisco l'indice
            Return Me.GriDatoCellaElencoStringhe(i, j).Indice
        End Get
        Set(ByVal Value As Integer)
            If Me.GriDatoCellaElencoStringhe(i, j).Indice <> Value Then
                'Genero gli attributi
                Me.m_eventoff = True
                Me.GriDatoCellaElencoStringhe(i, j).Indice = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_com.SelectedIndex = Value
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

#Region "PROPRIETA-NUMERI"
    ''' =======================================================================
    ''' <summary>
    ''' Valore Numerico della Stringa
    ''' </summary>
    ''' <value>valore numerico</value>
    ''' =======================================================================
    Property GriValoreNumero(ByVal i As Integer, ByVal j As Integer) As Double
        Get
            'Restituisco il testo
            Return Me.GriDatoCellaNumero(i, j).Numero
        End Get
        Set(ByVal Value As Double)
            ' With NaN on either side this comparison is always unequal, so assigning NaN always
            ' runs the update.
            If Me.GriDatoCellaNumero(i, j).Numero <> Value Then
                'Genero gli attributi
                Me.m_eventoff = True
                Me.GriDatoCellaNumero(i, j).Numero = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_txt.Text = Me.GriDatoCellaNumero(i, j).Testo
                    Me.c_txt.SelectAll()
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

#Region "PROPRIETA-COLORI"
    ''' =======================================================================
    ''' <summary>
    ''' Valore del colore
    ''' </summary>
    ''' <value>colore</value>
    ''' =======================================================================
    Property GriValoreColore(ByVal i As Integer, ByVal j As Integer) As Color
        Get
            'Restituisco il testo
            Return Me.GriDatoCellaColore(i, j).Colore
        End Get
        Set(ByVal Value As Color)
            ' Colours are compared by ARGB value, not with Color.Equals, so a named colour and an
            ' unnamed one with the same ARGB count as equal and cause no update.
            If Me.GriDatoCellaColore(i, j).Colore.ToArgb <> Value.ToArgb Then
                'Genero gli attributi
                Me.m_eventoff = True
                Me.GriDatoCellaColore(i, j).Colore = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_txt.Text = Me.GriDatoCellaColore(i, j).Testo
                    Me.c_txt.SelectAll()
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

#Region "PROPRIETA-UTENTE"
    ''' =======================================================================
    ''' <summary>
    ''' Valore sull'utente
    ''' </summary>
    ''' <value>valore utente</value>
    ''' =======================================================================
    Property GriValoreDatoUtente(ByVal i As Integer, ByVal j As Integer) As Object
        Get
            Return Me.GriDatoCellaDatoUtente(i, j).Dato
        End Get
        Set(ByVal Value As Object)
            If Object.Equals(Me.GriDatoCellaDatoUtente(i, j).Dato, Value) = False Then
                'Genero gli attributi
                Me.m_eventoff = True
                Me.GriDatoCellaDatoUtente(i, j).Dato = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_pan.Invalidate()
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

#Region "PROPRIETA-DECIMALI"
    ''' =======================================================================
    ''' <summary>
    ''' Valore decimale
    ''' </summary>
    ''' <value>valore decimale</value>
    ''' =======================================================================
    Property GriValoreDecimale(ByVal i As Integer, ByVal j As Integer) As Decimal
        Get
            Return Me.GriDatoCellaDecimale(i, j).Numero
        End Get
        Set(ByVal Value As Decimal)
            If Me.GriDatoCellaDecimale(i, j).Numero <> Value Then
                'Genero gli attributi
                Me.m_eventoff = True
                Me.GriDatoCellaDecimale(i, j).Numero = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_dec.Value = Value
                    ' Integer.MaxValue as the length selects from the start through to the end of
                    ' the text, whatever its length.
                    Me.c_dec.Select(0, Integer.MaxValue)
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

#Region "PROPRIETA-BOOLEANI"
    ''' =======================================================================
    ''' <summary>
    ''' Valore booleano
    ''' </summary>
    ''' <value>valore booleano</value>
    ''' =======================================================================
    Property GriValoreBooleano(ByVal i As Integer, ByVal j As Integer) As Boolean
        Get
            Return Me.GriDatoCellaBooleano(i, j).Valore
        End Get
        Set(ByVal Value As Boolean)
            ' As in the other setters, assigning the current value leaves Errore and the check box
            ' untouched.
            If Me.GriDatoCellaBooleano(i, j).Valore <> Value Then
                'Genero gli attributi
                Me.m_eventoff = True
                Me.GriDatoCellaBooleano(i, j).Valore = Value
                Me.GriDatoCella(i, j).Errore = False
                'Se la cella correte era questa tolgo l'errore
                If Me.m_csi = i And Me.m_csj = j Then
                    'come riprendere il controllo corrente sennò va capo
                    Me.c_chk.Checked = Value
                    Me.CtrImpostaErrore(i, j)
                End If
                Me.m_eventoff = False
                Me.Invalidate()
            End If
        End Set
    End Property
#End Region

End Class
