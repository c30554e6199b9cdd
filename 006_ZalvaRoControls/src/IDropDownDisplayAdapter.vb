''' <summary>
''' Declares a control adapter with color, text, a drop-down appearance flag with its change event,
''' and the wrapped control.
''' </summary>
Public Interface IDropDownDisplayAdapter
  Property Color As System.Drawing.Color
  Property Text As String
  Property HasDropDownAppearance As Boolean
  Event DropDownAppearanceChanged As EventHandler
  ReadOnly Property Adaptee As Control
End Interface
