''' <summary>
''' TrackBar whose mouse wheel moves a horizontal bar by two per wheel event, clamped to Minimum and
''' Maximum. Scroll and ValueChanged are raised on every wheel event, even for vertical bars, whose
''' value does not change.
''' </summary>
Public Class ExtendedTrackBar
  Inherits TrackBar

  Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)

    If Orientation = Windows.Forms.Orientation.Horizontal Then

      Dim iValue As Integer = Value
      If e.Delta > 0 Then
        iValue = iValue + 2
        If iValue > Maximum Then iValue = Maximum
      Else
        iValue = iValue - 2
        If iValue < Minimum Then iValue = Minimum
      End If

      Value = iValue

    End If

    OnScroll(Nothing)
    OnValueChanged(Nothing)

  End Sub

End Class
