Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media

Namespace CustomColorWpf

    ''' <summary>
    '''     Picks a colour with red, green and blue sliders. NewColor follows the sliders while the
    '''     window is open; ExitColor on closing tells whether the user took the colour with OK.
    ''' </summary>
    Partial Public Class WpfColorPicker

        Public Event NewColor(color As SolidColorBrush)
        Public Event ExitColor(color As SolidColorBrush, isEsc As Boolean)

        ''' <summary>
        '''     True when the user took the colour with OK; False when the window was cancelled or closed.
        ''' </summary>
        Public isEsc As Boolean = False

        Public Property meColor As SolidColorBrush
            Get
                Return New SolidColorBrush(Color.FromRgb(CByte(SliderR.Value), CByte(SliderG.Value), CByte(SliderB.Value)))
            End Get
            Set(value As SolidColorBrush)
                SliderR.Value = value.Color.R
                SliderG.Value = value.Color.G
                SliderB.Value = value.Color.B
            End Set
        End Property

        ''' <summary>
        '''     The colour as text, such as "#FFFFFF00" from a brush's ToString().
        ''' </summary>
        Public WriteOnly Property strColor As String
            Set(value As String)
                meColor = New SolidColorBrush(CType(ColorConverter.ConvertFromString(value), Color))
            End Set
        End Property

        Private Sub SliderChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double))
            Preview.Fill = meColor
            RaiseEvent NewColor(meColor)
        End Sub

        Private Sub OkClick(sender As Object, e As RoutedEventArgs)
            isEsc = True
            Close()
        End Sub

        Private Sub CancelClick(sender As Object, e As RoutedEventArgs)
            ' IsCancel alone closes only a picker shown with ShowDialog. There it acts after this
            ' handler, when the dialog has already ended, and does nothing more.
            Close()
        End Sub

        Private Sub WindowClosing(sender As Object, e As CancelEventArgs)
            RaiseEvent ExitColor(meColor, isEsc)
        End Sub

    End Class

End Namespace
