' Edits a font-name string property with a drop-down list of the installed font families,
' preselects the current name, and returns the clicked name or the original value. EditValue
' creates a new list box on each call and stores the editor service in a field, and the Click
' handler uses that field to close the drop-down. PaintValue draws an "Ab" sample in the named
' font, scaled to fit the preview box.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text


''' <summary>
''' Property-control per editare il NomeFont
''' </summary>
Public Class CadCtrPropNomeFont : Inherits UITypeEditor
    ''' <summary>
    ''' WithEvents lets cb_Click attach to each new ListBox assigned here, so a click closes the
    ''' drop-down.
    ''' </summary>
    Private WithEvents cb As ListBox
    Private wfes As System.Windows.Forms.Design.IWindowsFormsEditorService
    ''' <summary>
    ''' Funzione di accesso al tipo di editing-stile 
    ''' </summary>
    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As _
            UITypeEditorEditStyle
        ' The drop-down is offered only when a real object is being edited; otherwise the base
        ' style applies.
        If (Not context Is Nothing) AndAlso (Not context.Instance Is Nothing) Then
            Return UITypeEditorEditStyle.DropDown
        End If
        Return MyBase.GetEditStyle(context)
    End Function
    ''' <summary>
    ''' Funzione di accesso delle specifiche dell'editing
    ''' </summary>
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
                                                  ByVal provider As IServiceProvider, _
                                                  ByVal value As Object) As Object
        If (context Is Nothing) OrElse (context.Instance Is Nothing) OrElse (provider Is Nothing) Then
            Return value
        End If
        wfes = CType(provider.GetService(GetType(System.Windows.Forms.Design. _
                     IWindowsFormsEditorService)), System.Windows.Forms.Design. _
                     IWindowsFormsEditorService)
        If (wfes Is Nothing) Then Return value
        cb = New ListBox
        cb.Size = New Size(50, 150)
        Dim installedFonts As New InstalledFontCollection()
        Dim fontFamilies() As FontFamily = installedFonts.Families()
        Dim [of] As FontFamily
        For Each [of] In fontFamilies
            cb.Items.Add([of].Name)
        Next
        installedFonts.Dispose()
        ' FindStringExact gives -1 when the current name is not in the list, for example a font
        ' not installed here; then nothing is preselected.
        Dim iSel As Integer = cb.FindStringExact(CType(value, String))
        If (iSel <> -1) Then cb.SelectedIndex = iSel
        ' DropDownControl returns only once the drop-down closes, either through cb_Click or by
        ' the user dismissing it.
        wfes.DropDownControl(cb)
        ' If nothing was selected, the original value comes back unchanged.
        If (cb.SelectedItem Is Nothing) Then EditValue = value Else EditValue = CStr(cb.SelectedItem)
        cb.Dispose() : cb = Nothing
    End Function
    ''' <summary>
    ''' ListBox Click handler: close the DropDown when clicked.
    ''' </summary>
    Private Sub cb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb.Click
        If (Not Me.wfes Is Nothing) Then Me.wfes.CloseDropDown()
    End Sub

    '''<summary>
    ''' Picture Value handler: return false to request the drawing of value.
    ''' </summary>
    Public Overloads Overrides Function GetPaintValueSupported(ByVal context As ITypeDescriptorContext) As Boolean
        If (context Is Nothing) OrElse (context.Instance Is Nothing) Then
            Return False
        End If
        Return True
    End Function

    '''<summary>
    ''' On Picture Value Painting: draw Text into given graphics context.
    ''' </summary>
    Public Overloads Overrides Sub PaintValue(ByVal e As PaintValueEventArgs)
        Debug.Assert(Not e Is Nothing, "The PaintValueEventArgs object is invalid. The property can't draw the sample.")
        Dim r1, r2 As Rectangle
        Dim f1, f2 As Font
        Dim fs As Single
        Dim sz As SizeF
        r1 = e.Bounds
        f1 = New Font(CStr(e.Value), 8, FontStyle.Regular)
        sz = e.Graphics.MeasureString("Ab", f1)
        ' The smaller ratio keeps the sample inside both bounds: a 20x14 box with "Ab" measuring
        ' 16x12 gives 1.25 and about 1.17, so 1.17 times 8 points is about 9.3 points.
        fs = Math.Min((r1.Width / sz.Width), (r1.Height / sz.Height))
        f2 = New Font(f1.Name, fs * f1.SizeInPoints, f1.Style)
        sz = e.Graphics.MeasureString("Ab", f2)
        ' Adding half the leftover width and height centers the sample in the box.
        e.Graphics.DrawString("Ab", f2, System.Drawing.SystemBrushes.WindowText, _
                              r1.X + (r1.Width - sz.Width) / 2, r1.Y + (r1.Height - sz.Height) / 2)
        f1.Dispose() : f1 = Nothing
        f2.Dispose() : f2 = Nothing
    End Sub

End Class
