' Builds a vertical stack of editors for one parameter folder: a bold link header, then one
' AppCtrParametro subclass per parameter, chosen by the parameter's type. Setting Nodo rebuilds
' every child through CtrCrea, and setting Convenzioni pushes the conventions to each existing
' editor. Clicking an editor's id asks whether to reset that parameter to its default. Clicking
' the header offers to reset every parameter in the folder. Tooltips on the header and on each
' editor's id summarize the folder and each parameter.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class AppCtrParCartella


#Region " Dichiarazione dei Membri della form "

    Private m_nod As PrmParNodo
    Private m_con As UMisConvenzioni
    ''' <summary>
    ''' Set to True only while CtrCrea is rebuilding the children.
    ''' </summary>
    Private m_eventoff As Boolean

#End Region

#Region " Proprietà "

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Nodo() As PrmParNodo
        Get
            Return m_nod
        End Get
        Set(ByVal value As PrmParNodo)
            m_nod = value
            ' Any assignment, including the same node or Nothing, discards and rebuilds all child
            ' controls.
            Me.CtrCrea()
        End Set
    End Property
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Convenzioni() As UMisConvenzioni
        Get
            Return m_con
        End Get
        Set(ByVal value As UMisConvenzioni)
            Dim obj As Control
            Dim app As AppCtrParametro

            ' Stored first so that editors created later by CtrCrea receive the same conventions.
            m_con = value
            ' assegna le convenzioni
            For Each obj In Me.Controls
                ' Only parameter editors receive conventions; the header LinkLabel is skipped.
                If TypeOf (obj) Is AppCtrParametro Then
                    app = CType(obj, AppCtrParametro)
                    app.ParImpostaConvenzioni(m_con)
                End If
            Next
        End Set
    End Property

#End Region

#Region " Costruttore "

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere qualsiasi codice di inizializzazione dopo la chiamata a InitializeComponent()
        Me.m_nod = Nothing
        Me.m_con = Nothing
        m_eventoff = False

    End Sub

#End Region

#Region " Metodi "

    Private Sub CtrCrea()
        Dim app As AppCtrParametro
        Dim lbl As LinkLabel
        Dim pos As Point
        Dim par As PrmParametro
        Dim W As Int32

        m_eventoff = True

        Me.SuspendLayout()
        ' rimuove tutti i controlli
        Dim old As Control() = New Control(Me.Controls.Count - 1) {}
        ' The controls are copied out before Clear so they can still be disposed once the
        ' collection is empty.
        Me.Controls.CopyTo(old, 0)
        Me.Controls.Clear()
        ' rimuove tutti i tooltip
        c_inf.RemoveAll()
        ' rilascia i controlli rimossi e il font della label di intestazione
        For Each ctl As Control In old
            Dim fnt As Font = Nothing
            ' The header's bold Font was created by this class, so it is disposed together with
            ' the label; other controls' fonts are left alone.
            If ctl.Name = "c_label" Then fnt = ctl.Font
            ctl.Dispose()
            If fnt IsNot Nothing Then fnt.Dispose()
        Next

        ' With no node, the container stays empty.
        If Not Me.m_nod Is Nothing Then
            pos = New Point(5, 2)
            ' crea la label di intestazione
            lbl = New LinkLabel
            lbl.Name = "c_label"
            lbl.Text = m_nod.Descrizione
            ' The link spans the whole description, so a click anywhere on the text raises
            ' Label_LinkClicked.
            lbl.LinkArea = New LinkArea(0, lbl.Text.Length)
            lbl.Location = pos
            lbl.Font = New Font(Me.Font, FontStyle.Bold)
            ' GetHeight returns a Single that CInt rounds. For example, 13.6 gives 14 + 3 = 17,
            ' and the first editor then starts at Y = 2 + 17 + 2 = 21.
            lbl.Height = CInt(lbl.Font.GetHeight) + 3
            pos.Y += lbl.Height + 2
            W = Me.ClientSize.Width - lbl.Left - 5
            ' The width fills the client area minus 5 px on each side; if that is not positive,
            ' the default width is kept.
            If W > 0 Then lbl.Width = W
            lbl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            lbl.TabIndex = 0
            AddHandler lbl.LinkClicked, AddressOf Me.Label_LinkClicked
            Me.Controls.Add(lbl)
            Dim toolinf As String
            toolinf = "Cartella: " & Me.m_nod.Descrizione
            If (Me.m_nod.NumParametri > 0) Then
                toolinf = toolinf + Environment.NewLine + String.Format("Numero parametri definiti: {0}.", Me.m_nod.NumParametri)
            End If
            ' The tooltip is rewritten only when its text changes.
            If String.Compare(c_inf.GetToolTip(lbl), toolinf) <> 0 Then
                c_inf.SetToolTip(lbl, toolinf)
            End If

            ' aggiunge i parametri
            For i As Int32 = 0 To Me.m_nod.NumParametri - 1
                par = Me.m_nod(i)
                ' Each parameter type maps to its own editor subclass. The name carries the index
                ' within the node, so an integer parameter at index 2 is named c_parintero_2.
                Select Case par.Tipo
                    Case PrmParametro.TipoParametro.ValInteger
                        app = New AppCtrParInteger
                        app.Name = String.Format("c_parintero_{0}", i)

                    Case PrmParametro.TipoParametro.ValDouble
                        app = New AppCtrParDouble
                        app.Name = String.Format("c_pardouble_{0}", i)

                    Case PrmParametro.TipoParametro.ValString
                        app = New AppCtrParString
                        app.Name = String.Format("c_parstring_{0}", i)

                    Case PrmParametro.TipoParametro.ValBoolean
                        app = New AppCtrParBoolean
                        app.Name = String.Format("c_parboolean_{0}", i)

                    Case PrmParametro.TipoParametro.ValRGBColor
                        app = New AppCtrParColor
                        app.Name = String.Format("c_parcolor_{0}", i)

                    Case PrmParametro.TipoParametro.ValIndiceStringa
                        app = New AppCtrParIndiceStringa
                        app.Name = String.Format("c_parindst_{0}", i)

                End Select

                app.Location = pos
                ' Editors stack 2 px apart, using each editor's height as it is before Parametro
                ' is assigned.
                pos.Y += app.Height + 2
                W = Me.ClientSize.Width - app.Left - 5
                If W > 0 Then app.Width = W
                app.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                app.TabIndex = i
                ' aggiunge i gestori dell'evento
                AddHandler app.ISParClickID, AddressOf Me.AppCtrParametro_ClickID
                Me.Controls.Add(app)
                ' Parametro is assigned after the editor is added; its setter runs CtrAggiorna,
                ' which fills the editor with the parameter's value.
                app.Parametro = par
                app.ParImpostaConvenzioni(m_con)
                ' The tooltip lines are the extended id, then the validation description if a
                ' validation exists, then the default description.
                toolinf = app.ParIdEstesa
                If app.ParConvalidato Then
                    toolinf = toolinf + Environment.NewLine + app.ParDescrizioneConvalida
                End If
                toolinf = toolinf + Environment.NewLine + app.ParDescrizioneDefault
                If String.Compare(c_inf.GetToolTip(app.c_id), toolinf) <> 0 Then
                    c_inf.SetToolTip(app.c_id, toolinf)
                End If
            Next i
        End If
        Me.ResumeLayout(False)
        Me.PerformLayout()

        m_eventoff = False

    End Sub

    Private Sub AppCtrParametro_ClickID(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As AppCtrParametro
        Dim s As String
        Dim a As DialogResult

        ' The sender is the editor itself, because SegnalaParClickID invokes each handler with Me.
        c = CType(sender, AppCtrParametro)

        s = c.ParIdEstesa + Environment.NewLine
        s = s + c.ParDescrizioneDefault + Environment.NewLine
        s = s + "Impostare il valore di default?"

        a = MessageBox.Show(s, "Imposta il valore di default", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information)

        If (a = DialogResult.Yes) Then
            ' This resets the parameter and refreshes the editor; it does nothing if the editor
            ' has no parameter.
            c.ParReimpostaValore()
        End If

    End Sub

    Private Sub Label_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Dim c As Control
        Dim p As AppCtrParametro
        Dim s As String
        Dim a As DialogResult

        ' m_nod is non-null here, because the header exists only when a node was set.
        s = "Cartella: " + Me.m_nod.Descrizione + Environment.NewLine
        If (Me.m_nod.NumParametri > 0) Then
            s = s + String.Format("Numero parametri definiti: {0}.", Me.m_nod.NumParametri) + Environment.NewLine
        End If
        s = s + "Imposta il valore di default per tutti i parametri di questa cartella?"

        a = MessageBox.Show(s, "Imposta il valore di default", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information)

        If (a = DialogResult.Yes) Then
            For Each c In Me.Controls
                ' The type test skips the header; each editor is reset and refreshed one by one.
                If (TypeOf (c) Is AppCtrParametro) Then
                    p = CType(c, AppCtrParametro)
                    p.ParReimpostaValore()
                End If
            Next c
        End If

    End Sub

#End Region

End Class
