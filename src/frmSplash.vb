''' <summary>
''' Empty form class; its shown code adds no members or behavior.
''' </summary>
Public Class frmSplash

End Class
