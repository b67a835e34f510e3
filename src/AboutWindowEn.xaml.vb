''' <summary>
'''     The About box: the program's name, the build date it is given and the licence text.
''' </summary>
Partial Public Class AboutWindowEn

    Public Property Build As Date

    Public Property LicenseInfo As String

End Class
