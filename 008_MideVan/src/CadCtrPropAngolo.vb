Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' Property-control per editare un angolo in gradi (Single): una barra da 0 a 359 gradi in un
''' DropDown e, nella griglia, un quadrante con la direzione dell'angolo.
''' </summary>
Public Class CadCtrPropAngolo : Inherits UITypeEditor
    ''' <summary>
    ''' Created anew for each edit and disposed once the drop-down closes, so it holds a control
    ''' only while EditValue runs.
    ''' </summary>
    Private WithEvents tb As TrackBar
    Private wfes As System.Windows.Forms.Design.IWindowsFormsEditorService

    ''' <summary>
    ''' The drop-down is offered only when a real instance is being edited; otherwise the base style
    ''' applies.
    ''' </summary>
    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        If (Not context Is Nothing) AndAlso (Not context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.DropDown
        End If
        Return MyBase.GetEditStyle(context)
    End Function

    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext,
                                                  ByVal provider As IServiceProvider,
                                                  ByVal value As Object) As Object
        ' Without a context, an instance or a provider, the value comes back unchanged.
        If (context Is Nothing) OrElse (context.Instance Is Nothing) OrElse (provider Is Nothing) Then
            Return value
        End If
        wfes = CType(provider.GetService(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)),
                     System.Windows.Forms.Design.IWindowsFormsEditorService)
        ' A host without the editor service gets no drop-down, and the value is returned as it
        ' was.
        If (wfes Is Nothing) Then Return value
        tb = New TrackBar
        tb.Minimum = 0
        tb.Maximum = 359
        tb.TickFrequency = 15
        tb.Size = New Size(180, 45)
        ' The angle is shown modulo 360, so -90 appears as 270.
        Dim ang As Integer = CInt(Math.Round(CSng(value))) Mod 360
        If ang < 0 Then ang += 360
        tb.Value = ang
        ' DropDownControl returns only when the drop-down closes, so the next line reads the final
        ' position. For example, 370.4 rounds to 370 and comes back as 10.
        wfes.DropDownControl(tb)
        EditValue = CSng(tb.Value)
        tb.Dispose() : tb = Nothing
    End Function

    Public Overloads Overrides Function GetPaintValueSupported(ByVal context As ITypeDescriptorContext) As Boolean
        If (context Is Nothing) OrElse (context.Instance Is Nothing) Then Return False
        Return True
    End Function

    ''' <summary>Disegna il raggio del quadrante nella direzione dell'angolo (antiorario da destra)</summary>
    Public Overloads Overrides Sub PaintValue(ByVal e As PaintValueEventArgs)
        Dim r As Rectangle = e.Bounds
        ' Converts degrees to radians for Cos and Sin.
        Dim a As Double = CSng(e.Value) * Math.PI / 180
        Dim cx As Single = r.X + r.Width / 2.0F, cy As Single = r.Y + r.Height / 2.0F
        ' The radius keeps the circle one pixel inside the shorter side of the bounds.
        Dim rr As Single = Math.Min(r.Width, r.Height) / 2.0F - 1
        e.Graphics.DrawEllipse(Pens.Gray, cx - rr, cy - rr, 2 * rr, 2 * rr)
        ' Sin is subtracted because screen Y grows downward, so 90 degrees points straight up.
        e.Graphics.DrawLine(Pens.Black, cx, cy, cx + CSng(rr * Math.Cos(a)), cy - CSng(rr * Math.Sin(a)))
    End Sub

End Class
