''' <summary>
'''     The start: a WPF application that opens the SunFlower window.
''' </summary>
Module App

    <STAThread>
    Sub Main()
        Dim application As New Windows.Application()
        application.Run(New SunFlower())
    End Sub

End Module
