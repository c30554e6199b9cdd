''' <summary>Financials control: the Statistics pane's header, growth box and list, which ReportView fills with the income, balance sheet and cash flow figures.</summary>
Public Class Financials
    Inherits Statistics
End Class 'Financials
