''' <summary>
''' Holds the chosen printer's name as a program-wide string.
''' </summary>
Module modPrinters

    Public SelectedPrinter As String

End Module
