' A Panel that stacks its visible child controls in one vertical column and can paint its
' background plainly, as a vertical two-colour gradient, or with a visual-style fill colour. Child
' placement is done by the shared CtrPanColonnaLayout instance returned from LayoutEngine, so each
' WinForms layout pass of the panel runs its Layout method. When AutoSize is on, child additions
' and removals, layout passes and AutoSize changes all go through ImpostaDimensioni. That method
' sets the client height to the column's total height. Resizing forces a layout and, for non-plain
' backgrounds, a repaint.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles

Public Class CtrPanColonna
    Inherits Panel

#Region " Enumerativi "

    ''' <summary>
    ''' Stili dello sfondo del pannello colonna.
    ''' </summary>
    <Serializable()> Public Enum TipoSfondo As Integer

        ''' <summary>
        ''' Sfondo normale.
        ''' </summary>
        Normale = 0

        ''' <summary>
        ''' Gradiente tra due colori.
        ''' </summary>
        Gradiente

        ''' <summary>
        ''' Colore gestito dagli stili visivi.
        ''' </summary>
        StiliVisivi

    End Enum

#End Region

#Region " Campi "

    ''' <summary>
    ''' The background style chosen here decides which colours are used; m_cols0 is the top and
    ''' m_cols1 the bottom of the gradient, and both matter only in Gradiente mode.
    ''' </summary>
    Private m_ts As CtrPanColonna.TipoSfondo
    Private m_cols0 As Color
    Private m_cols1 As Color

#End Region

#Region " Costruzione e distruzione "

    ''' <summary>
    ''' Inizializza l'oggetto.
    ''' </summary>
    Public Sub New()

        ' Compatibilità con le FlightRules
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)

        Call InitializeComponent()

        ' These defaults match the Reset and ShouldSerialize methods below, so the designer writes
        ' out only values that differ from them.
        m_ts = CtrPanColonna.TipoSfondo.Normale
        m_cols0 = SystemColors.Control
        m_cols1 = SystemColors.Control

    End Sub

#End Region

#Region " Proprietà pubbliche "

    <Description("Tipo di sfondo utilizzato."), Category("MideVan")> _
    Public Property PanTipoSfondo() As CtrPanColonna.TipoSfondo
        Get
            Return m_ts
        End Get
        Set(ByVal value As CtrPanColonna.TipoSfondo)
            m_ts = value
            Invalidate()
        End Set
    End Property

    Friend Sub ResetPanTipoSfondo()
        m_ts = CtrPanColonna.TipoSfondo.Normale
        Invalidate()
    End Sub

    Friend Function ShouldSerializePanTipoSfondo() As Boolean
        Return (m_ts <> CtrPanColonna.TipoSfondo.Normale)
    End Function

    <Description("Primo colore dello sfondo."), Category("MideVan")> _
    Public Property PanColoreSfondo0() As Color
        Get
            Return m_cols0
        End Get
        Set(ByVal value As Color)
            m_cols0 = value
            Invalidate()
        End Set
    End Property

    Friend Sub ResetPanColoreSfondo0()
        m_cols0 = SystemColors.Control
        Invalidate()
    End Sub

    Friend Function ShouldSerializePanColoreSfondo0() As Boolean
        ' Comparing ARGB values rather than Color instances ignores colour names, so a colour
        ' equal in value to SystemColors.Control is not serialized.
        Return (m_cols0.ToArgb() <> SystemColors.Control.ToArgb())
    End Function

    <Description("Secondo colore dello sfondo."), Category("MideVan")> _
    Public Property PanColoreSfondo1() As Color
        Get
            Return m_cols1
        End Get
        Set(ByVal value As Color)
            m_cols1 = value
            Invalidate()
        End Set
    End Property

    Friend Sub ResetPanColoreSfondo1()
        m_cols1 = SystemColors.Control
        Invalidate()
    End Sub

    Friend Function ShouldSerializePanColoreSfondo1() As Boolean
        Return (m_cols1.ToArgb() <> SystemColors.Control.ToArgb())
    End Function

#End Region

#Region " Override proprietà e metodi "

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Select Case m_ts

            Case CtrPanColonna.TipoSfondo.Normale
                ' Usa lo sfondo predefinito
                MyBase.OnPaintBackground(e)
                Exit Sub

            Case CtrPanColonna.TipoSfondo.Gradiente
                Dim sfb As Brush
                Dim rtg As Rectangle
                rtg = ClientRectangle

                ' Crea lo sfondo solo se ci sono i colori indicati
                If m_cols0.ToArgb = m_cols1.ToArgb Then
                    ' Identical colours get a solid fill instead of a gradient brush.
                    sfb = New SolidBrush(m_cols0)
                    e.Graphics.FillRectangle(sfb, rtg)
                    sfb.Dispose()
                Else
                    Dim p1, p2 As PointF
                    ' Both points share the horizontal centre, so colour varies only vertically; a
                    ' 200x100 client rectangle at the origin gives points (100,0) and (100,100).
                    p1 = New PointF(0.5F * (rtg.Left + rtg.Right), rtg.Top)
                    p2 = New PointF(0.5F * (rtg.Left + rtg.Right), rtg.Bottom)
                    sfb = New Drawing2D.LinearGradientBrush(p1, p2, m_cols0, m_cols1)
                    e.Graphics.FillRectangle(sfb, rtg)
                    sfb.Dispose()
                End If
                Exit Sub

            Case CtrPanColonna.TipoSfondo.StiliVisivi
                ' Verifica il tipo di rendering
                If Application.RenderWithVisualStyles Then
                    Dim render As VisualStyles.VisualStyleRenderer
                    ' The fill colour of the explorer-bar special group head is used to clear the
                    ' whole area, so the panel matches that themed element.
                    render = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ExplorerBar.SpecialGroupHead.Normal)
                    e.Graphics.Clear(render.GetColor(VisualStyles.ColorProperty.FillColor))
                Else
                    ' Usa lo sfondo predefinito
                    MyBase.OnPaintBackground(e)
                End If
                Exit Sub

        End Select

    End Sub

    Public Overrides ReadOnly Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
        Get
            ' The engine keeps no per-panel state, so one shared instance serves every panel.
            Return CtrPanColonnaLayout.Predefinito
        End Get
    End Property

#End Region

#Region " Gestione eventi "

    Private Sub CtrPanColonna_AutoSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.AutoSizeChanged
        ImpostaDimensioni()
    End Sub

    Private Sub CtrPanColonna_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs) Handles MyBase.ControlAdded
        ImpostaDimensioni()
    End Sub

    Private Sub CtrPanColonna_ControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs) Handles MyBase.ControlRemoved
        ImpostaDimensioni()
    End Sub

    Private Sub CtrPanColonna_Layout(ByVal sender As Object, ByVal e As LayoutEventArgs) Handles MyBase.Layout
        ImpostaDimensioni()
    End Sub

    Private Overloads Sub CtrPanColonna_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Layout is refreshed on every resize because child widths depend on the panel width;
        ' gradient and themed backgrounds depend on the client rectangle, so they are also
        ' repainted.
        Me.PerformLayout()
        If m_ts <> CtrPanColonna.TipoSfondo.Normale Then Me.Invalidate()
    End Sub

#End Region

#Region " Funzioni private "

    Private Sub ImpostaDimensioni()
        ' Without children or with AutoSize off, the panel keeps whatever size it was given.
        If Me.Controls.Count <= 0 Then Exit Sub
        If Not Me.AutoSize Then Exit Sub

        Dim szr As Rectangle = Me.ClientRectangle
        Dim nha As Integer = Me.AltezzaTotaleControlli()
        If (szr.Height <> nha) Then
            ' Only the height is changed; the width stays as it is, so children are still
            ' stretched to the current width.
            Me.SetClientSizeCore(szr.Width, nha)
        Else
            Me.PerformLayout()
        End If
    End Sub

    Private Function AltezzaTotaleControlli() As Integer
        ' The total sums vertical padding, then margins and height of each visible child; with
        ' padding 3+3 and two visible children of height 20 with margins 3+3, the result is
        ' 6+26+26 = 58.
        Dim cna As Integer = Me.Padding.Vertical
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            If Not ctrl.Visible Then Continue For
            cna += (ctrl.Margin.Top + ctrl.Margin.Bottom)
            Dim szc As Size = ctrl.Size()
            If ctrl.AutoSize = True Then
                ' Autosized children are measured by preferred size, the same way the layout
                ' engine sizes them, so the computed total matches the placed column.
                szc = ctrl.GetPreferredSize(Me.ClientSize)
            End If
            cna += szc.Height
        Next
        Return cna
    End Function

#End Region

End Class

Friend Class CtrPanColonnaLayout

    Inherits System.Windows.Forms.Layout.LayoutEngine

#Region " Campi "

    Private Shared m_pred As CtrPanColonnaLayout = New CtrPanColonnaLayout()

#End Region

#Region " Costruzione e distruzione "

    ''' <summary>
    ''' Inizializza l'oggetto.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Proprietà pubbliche "

    Friend Shared ReadOnly Property Predefinito() As CtrPanColonnaLayout
        Get
            Return m_pred
        End Get
    End Property

#End Region

#Region " Override proprietà e metodi "

    Public Overrides Function Layout(ByVal cnt As Object, ByVal e As LayoutEventArgs) As Boolean
        Dim pnl As Control = CType(cnt, Control)
        Dim rct As Rectangle = pnl.DisplayRectangle
        Dim loc As Point = rct.Location

        ' Children are placed in the order of the Controls collection, starting from the top of
        ' the display rectangle; hidden children take no space.
        For Each ctrl As Control In pnl.Controls
            If Not ctrl.Visible Then Continue For
            loc.X = rct.X + ctrl.Margin.Left
            ' Margins of adjacent children add up rather than overlap, which keeps the positions
            ' consistent with AltezzaTotaleControlli.
            loc.Y = loc.Y + ctrl.Margin.Top
            ctrl.Location = loc
            If ctrl.AutoSize = True Then
                ctrl.Size = ctrl.GetPreferredSize(rct.Size)
            Else
                ' A child that is not autosized is stretched to the right edge minus its right
                ' margin; with a display rectangle at X 0 and 200 wide and margins of 3, it sits
                ' at X 3 and is 194 wide.
                ctrl.Width = rct.Right - ctrl.Left - ctrl.Margin.Right
            End If
            ' The next child starts below this one's bottom margin.
            loc.Y = loc.Y + ctrl.Height + ctrl.Margin.Bottom
        Next

        Return True
    End Function

#End Region

End Class
