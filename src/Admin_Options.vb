''' <summary>
''' Form opened by the admin login once the typed password's hash matches.
''' </summary>
Public Class Admin_Options

End Class
