''' <summary>
''' Risorse per il disegno delle linee della scena, una per DirXRisorse. Le linee sono disegnate con
''' i buffer condivisi del DirXDisegnatore, per cui qui non resta nulla legato al device.
''' </summary>
Public NotInheritable Class DirXDisLine
  Implements ICloneable

  ''' <summary>Releases what this holder keeps on the device (nothing stays here between frames).</summary>
  Friend Sub LinesElimina()
  End Sub

  Private Function Clone1() As Object Implements System.ICloneable.Clone
    Return Me.Clone()
  End Function

  Public Function Clone() As DirXDisLine
    Return New DirXDisLine
  End Function

  ''' <summary>Holds no data, so any two holders are equal, as a copy made by Clone.</summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Return TypeOf obj Is DirXDisLine
  End Function
End Class
