''' <summary>
''' Pop-up form that forwards its Str* properties and default indexer to c_str, and adds its own
''' auto-size and auto-close behaviour. Auto-close is on from the constructor, which also starts
''' c_tmr. While it is on, the form closes when it loses activation, when c_str raises
''' ISStrMouseClick, on Escape, or when a timer tick finds the mouse outside the form's bounds plus
''' a margin. Only the Escape and timer paths reset StrSelezionata to -1 first. StrAutoSize is read
''' only in OnLoad, so it must be set before the form is shown.
''' </summary>
Public Class FrmEleStringhe

    ''' <summary>
    ''' Auto-close flag, true from construction; every close path below checks it, and its setter
    ''' also starts or stops c_tmr.
    ''' </summary>
    Private m_csc As Boolean
    ''' <summary>
    ''' Auto-size flag, false by default and read only in OnLoad.
    ''' </summary>
    Private m_sda As Boolean

    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public Property StrBordoVert() As Integer
        Get
            Return c_str.StrBordoVert()
        End Get
        Set(ByVal value As Integer)
            c_str.StrBordoVert() = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public Property StrTabStop() As Single
        Get
            Return c_str.StrTabStop()
        End Get
        Set(ByVal value As Single)
            c_str.StrTabStop() = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.Browsable(False)> _
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public Property StrEvidenziaElementoMouse() As Boolean
        Get
            Return c_str.StrEvidenziaElementoMouse()
        End Get
        Set(ByVal value As Boolean)
            c_str.StrEvidenziaElementoMouse() = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <param name="i">Indice di accesso</param>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Default Public Property StrStringa(ByVal i As Integer) As String
        Get
            ' The index is passed to c_str unchanged; no bounds check is made here.
            Return c_str(i)
        End Get
        Set(ByVal value As String)
            c_str(i) = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public Property StrNumero() As Integer
        Get
            Return c_str.StrNumero()
        End Get
        Set(ByVal value As Integer)
            c_str.StrNumero() = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.Browsable(False)> _
<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public Property StrSelezionata() As Integer
        Get
            Return c_str.StrSelezionata()
        End Get
        Set(ByVal value As Integer)
            c_str.StrSelezionata() = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public Property StrSospendiDisegno() As Boolean
        Get
            Return c_str.StrSospendiDisegno()
        End Get
        Set(ByVal value As Boolean)
            c_str.StrSospendiDisegno() = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        m_csc = True
        m_sda = False
        ' The timer runs from construction to match m_csc being True; setting StrAutoClose to
        ' False before showing stops it.
        c_tmr.Start()
    End Sub
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public Property StrAutoSize() As Boolean
        Get
            Return m_sda
        End Get
        Set(ByVal value As Boolean)
            ' Setting this after the form has loaded does not resize it, since only OnLoad reads
            ' the flag.
            m_sda = value
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public Property StrAutoClose() As Boolean
        Get
            Return m_csc
        End Get
        Set(ByVal value As Boolean)
            m_csc = value
            ' Keeps the timer's running state in step with the flag, so turning auto-close back on
            ' resumes the mouse polling.
            If m_csc Then
                c_tmr.Start()
            Else
                c_tmr.Stop()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Proprietà 
    ''' </summary>
    ''' <value> Valore </value>
    ''' <remarks>Proprietà </remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> _
    Public WriteOnly Property StrAspetto() As Aspetto
        Set(ByVal value As Aspetto)
            ' Any value other than ToolTip, including integers outside the enum, gets the standard
            ' look; both branches use 85% opacity, and only the ToolTip look has a fixed,
            ' non-sizable border.
            Select Case value
                Case Aspetto.ToolTip
                    Me.BackColor = SystemColors.Info
                    Me.ForeColor = SystemColors.InfoText
                    FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                    Me.Opacity = 0.85
                Case Else
                    Me.BackColor = SystemColors.Control
                    Me.ForeColor = SystemColors.ControlText
                    FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
                    Me.Opacity = 0.85
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Tests whether the screen mouse position lies inside the form's bounds grown by dpix \ 2 on
    ''' every side. For example, with dpix 20 and bounds (100,100,200,50), the rectangle becomes
    ''' (90,90,220,70). An odd dpix such as 21 still gives a 10 pixel margin because of integer
    ''' division. Rectangle.Contains includes the left and top edges but excludes the right and
    ''' bottom ones.
    ''' </summary>
    Private Function CtrMouseInterno(ByVal dpix As Integer) As Boolean
        Dim pnt As Point
        pnt = Windows.Forms.Control.MousePosition
        Dim rct As Rectangle
        rct = Me.Bounds
        rct.X = rct.X - dpix \ 2
        rct.Y = rct.Y - dpix \ 2
        rct.Width = rct.Width + 2 * (dpix \ 2)
        rct.Height = rct.Height + 2 * (dpix \ 2)
        If rct.Contains(pnt) Then Return True
        Return False
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If m_sda Then
            Dim sz As System.Drawing.Size
            ' CInt rounds the ideal width and height to the nearest integer if they are
            ' fractional.
            With c_str.StrDimensioniIdeali
                sz = New Size(CInt(.Width), CInt(.Height))
            End With
            Dim ms As System.Drawing.Size
            ' The maximum size is the ideal client size plus one frame border on each side. For
            ' example, a 150x80 client area with a 4x4 border gives 158x88.
            ms = New System.Drawing.Size(sz.Width + 2 * Windows.Forms.SystemInformation.FrameBorderSize.Width, sz.Height + 2 * Windows.Forms.SystemInformation.FrameBorderSize.Height)
            Dim ps As System.Drawing.Point
            ' The location is saved before the size changes and written back afterwards, so the
            ' form's top-left corner stays where it was.
            ps = Location
            Me.ClientSize = sz
            Me.MaximumSize = ms
            Me.Location = ps
        End If
    End Sub

    Protected Overrides Sub OnDeactivate(ByVal e As System.EventArgs)
        MyBase.OnDeactivate(e)
        ' Closing on deactivation leaves StrSelezionata as c_str holds it, unlike the Escape and
        ' timer paths.
        If m_csc Then Close()
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        ' When auto-close is off, Escape is not marked handled and the form stays open.
        If e.KeyChar = ChrW(Keys.Escape) AndAlso m_csc Then
            e.Handled = True
            ' Setting -1 before closing matches the timer path; closes from a click or
            ' deactivation keep the current selection.
            c_str.StrSelezionata() = -1
            Me.Close()
        End If
    End Sub

    Private Sub c_str_ISStrMouseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_str.ISStrMouseClick
        ' A click closes the form without touching StrSelezionata, so the clicked selection stays
        ' readable after closing.
        If m_csc Then Close()
    End Sub

    Private Sub c_tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tmr.Tick
        ' A dpix of 20 gives a 10 pixel tolerance around the form. The timer is stopped before
        ' Close so a later tick cannot try to close the form again.
        If m_csc AndAlso Not CtrMouseInterno(20) Then
            c_tmr.Stop()
            c_str.StrSelezionata = -1
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Look chosen through StrAspetto; only ToolTip is handled specially, and every other value
    ''' gets the standard look.
    ''' </summary>
    Public Enum Aspetto As Integer
        Standard = 0
        ToolTip = 1
    End Enum
End Class
