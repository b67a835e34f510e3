''' <summary>
'''     The About box: the program's name, the build date it is given and the licence text.
''' </summary>
Partial Public Class AboutWindowEn

    Public Property Build As Date

    Public Property LicenseInfo As String

    ''' <summary>
    '''     The caller sets Build and LicenseInfo after the constructor, so the bindings get the window
    '''     as their source only when it is shown.
    ''' </summary>
    Private Sub WindowLoaded() Handles Me.Loaded
        DataContext = Me
    End Sub

End Class
