''' <summary>
''' Lists four page styles, with Standard as the zero default.
''' </summary>
Public Enum WizardPageStyle
    Standard = 0
    Welcome = 1
    Finish = 2
    Custom = 3
End Enum
