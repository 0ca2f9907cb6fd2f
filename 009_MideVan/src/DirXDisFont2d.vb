''' <summary>
''' Risorse per i testi 2D della scena, una per DirXRisorse. I testi della scena sono mesh
''' (DirXEleTesto), per cui qui non resta nulla legato al device.
''' </summary>
Public NotInheritable Class DirXDisFont2d
  Implements ICloneable

  ''' <summary>Releases what this holder keeps on the device (nothing stays here between frames).</summary>
  Friend Sub FontElimina()
  End Sub

  Private Function Clone1() As Object Implements System.ICloneable.Clone
    Return Me.Clone()
  End Function

  Public Function Clone() As DirXDisFont2d
    Return New DirXDisFont2d
  End Function

  ''' <summary>Holds no data, so any two holders are equal, as a copy made by Clone.</summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Return TypeOf obj Is DirXDisFont2d
  End Function
End Class
