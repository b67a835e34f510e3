' Draws a sunflower-like pattern of ellipses on a canvas, placing seeds on a golden-ratio spiral,
' and lets the user pick the seed fill and border colors, the window background, the seed size and
' the border thickness. It can also save the canvas as a PNG. WindowLoaded must run GetResolution
' first, because that shared Resolution factor sizes the window and the saved bitmap. Drawing
' yields to the dispatcher after each seed, so the Space key can set IsStop and end the loop
' early. Shift, Ctrl and Alt held when drawing starts switch on random colors, random sizes or a
' repeating color cycle.
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
'''     Interaction logic for SunFlower.xaml
''' </summary>
Partial Public Class SunFlower


    ''' <summary>
    ''' Ratio of the screen's vertical DPI to 96. For example, 144 DPI gives 1.5, so a 1920-pixel
    ''' working area becomes a 1280-unit window. It stays 0 until GetResolution runs.
    ''' </summary>
    Public Resolution As Double
    ''' <summary>
    ''' Set by the Space key, checked before each seed is drawn, and reset to False at the start of
    ''' every drawing.
    ''' </summary>
    Public IsStop As Boolean = False
    ''' <summary>
    ''' The non-modal seed-color picker, kept so that a later click or the close button can close
    ''' it.
    ''' </summary>
    Dim _clr As CustomColorWpf.WpfColorPicker


    Private Sub WindowKeyUp(sender As Object, e As KeyEventArgs)

        ' This handler can run during drawing only because the loop calls DoEvents after each
        ' seed.
        If e.Key = Key.Space AndAlso Not My.Computer.Keyboard.CtrlKeyDown Then
            IsStop = True
        End If

    End Sub



    Private Sub WindowLoaded(sender As Object, e As RoutedEventArgs)

        ' Must come before the divisions below, which need a nonzero Resolution.
        GetResolution()
        Me.Top = 0
        Me.Left = 0


        Me.Width = My.Computer.Screen.WorkingArea.Width / Resolution
        Me.Height = My.Computer.Screen.WorkingArea.Height / Resolution


        Dim bg As New System.Windows.Media.SolidColorBrush()
        bg.Color = System.Windows.Media.Colors.Yellow
        SeedsColor.Background = bg

        bg = New System.Windows.Media.SolidColorBrush()
        bg.Color = System.Windows.Media.Colors.Red
        SeedsStroke.Background = bg


    End Sub


    Private Sub WindowSizeChanged(sender As Object, e As SizeChangedEventArgs)

        ' On maximize, the window is placed at the top-left and sized to the working area in
        ' device-independent units.
        If WindowState = Windows.WindowState.Maximized Then
            Top = 0
            Left = 0

            Width = My.Computer.Screen.WorkingArea.Width / Resolution
            Height = My.Computer.Screen.WorkingArea.Height / Resolution
        End If


    End Sub

    Private Sub BtnCloseClick(sender As Object, e As RoutedEventArgs)

        If _clr IsNot Nothing Then
            _clr.Close()

        End If
        Close()
    End Sub

    Private Sub BtnWindowNormaliseClick(sender As Object, e As RoutedEventArgs)



        If WindowState = System.Windows.WindowState.Maximized Then
            ' Shrinks the window by 100 units each way, so the restored window differs visibly
            ' from the maximized one.
            Height -= 100
            Width -= 100

            WindowState = Windows.WindowState.Normal
        Else

            WindowState = System.Windows.WindowState.Maximized

        End If


    End Sub

    Private Sub WindowMinimized(sender As Object, e As RoutedEventArgs)
        WindowState = System.Windows.WindowState.Minimized
    End Sub

    Private Sub SunFlower_OnMouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs)
        DragMove()
    End Sub

    ''' <summary>
    ''' Reads the DPI of a fresh 1x1 GDI+ bitmap and divides it by 96, the base WPF DPI.
    ''' </summary>
    Public Sub GetResolution()
        Dim Bitmap = New System.Drawing.Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Resolution = Bitmap.VerticalResolution / 96F
        Bitmap.Dispose()
    End Sub

    Private Sub BackgroundSunFlower_OnClick(sender As Object, e As RoutedEventArgs)
        Dim inc = New CustomColorWpf.WpfColorPicker
        inc.Topmost = True

        ' Passes the current background to the picker as text; the picker is modal, so its result
        ' is read once it closes.
        inc.strColor = Me.Background.ToString()
        inc.ShowDialog()
        If inc.isEsc Then
            Me.Background = inc.meColor

        End If
    End Sub

    Private Sub SeedsColor_OnClick(sender As Object, e As RoutedEventArgs)
        ' Only one picker stays open, the one that _clr and the close button reach.
        If _clr IsNot Nothing Then _clr.Close()
        _clr = New CustomColorWpf.WpfColorPicker
        _clr.Topmost = True
        ' Show does not block, so the check below runs right after opening. Later choices arrive
        ' through the NewColor and ExitColor events.
        _clr.meColor = CType(SeedsColor.Background, System.Windows.Media.SolidColorBrush)

        AddHandler _clr.NewColor, AddressOf Me.MeNewBackground
        AddHandler _clr.ExitColor, AddressOf Me.ExitColor

        _clr.Show()
        If _clr.isEsc Then
            SeedsColor.Background = _clr.meColor
        End If
    End Sub

    Private Sub MeNewBackground(color As Windows.Media.SolidColorBrush)

        SeedsColor.Background = color
    End Sub

    ''' <summary>
    ''' Applies the color from the picker's exit event only when its isEsc flag is set.
    ''' </summary>
    Private Sub ExitColor(color As Windows.Media.SolidColorBrush, isEsc As Boolean)
        If isEsc Then
            SeedsColor.Background = color
        End If
    End Sub

    Private Sub SeedsStroke_OnClick(sender As Object, e As RoutedEventArgs)
        Dim inc = New CustomColorWpf.WpfColorPicker
        inc.Topmost = True
        ' Modal picker for the seed border color. The choice is kept only when isEsc is set.
        inc.meColor = CType(SeedsStroke.Background, System.Windows.Media.SolidColorBrush)
        inc.ShowDialog()
        If inc.isEsc Then
            SeedsStroke.Background = inc.meColor
        End If
    End Sub


    Private Sub BtnSunFlowerClick(sender As Object, e As RoutedEventArgs) Handles BtnSunFlower.Click
        Me.IsStop = False
        Me.SunFlowerCanvas.Children.Clear()

        Dim a As Double
        Dim dBrushes As New ArrayList
        Dim brList As New ArrayList

        ' The golden ratio, about 1.618.
        Dim s As Double = (Math.Sqrt(5) + 1) / 2
        Dim q As New Random()
        Dim r As New Random()
        Dim t As New Random()
        Dim u As New Random()


        Dim seedCount As Integer

        Dim dist As Double

        Dim posx, posy As Double
        ' Non-numeric text falls back to 3000. The loop runs 0 To seedCount, so seedCount + 1
        ' seeds are drawn.
        Try
            seedCount = SeedsNumber.Text
        Catch ex As Exception
            seedCount = 3000
        End Try
        ' With no seeds there is nothing to draw, and the sizes below would divide 0 by 0.
        If seedCount < 1 Then Exit Sub


        Dim ChangeWidthHeight As Boolean = False
        Dim ChangeColor = False
        Dim ChangeColorBrushes = False

        ' Each modifier hides controls that the loop would overwrite; they are shown again after
        ' the loop.
        If My.Computer.Keyboard.ShiftKeyDown Then
            ChangeColor = True
            SeedsColor.Visibility = Windows.Visibility.Hidden

        End If

        If My.Computer.Keyboard.CtrlKeyDown Then
            ChangeWidthHeight = True
            SliderHeight.Visibility = Windows.Visibility.Hidden
            SliderWidth.Visibility = Windows.Visibility.Hidden
            SeedsColor.Visibility = Windows.Visibility.Hidden

        End If
        If My.Computer.Keyboard.AltKeyDown Then
            ChangeColorBrushes = True

            SeedsColor.Visibility = Windows.Visibility.Hidden

        End If


        ' Collects every static Brushes property. GetValue(Nothing, Nothing) later reads one as a
        ' SolidColorBrush.
        Dim allProps As PropertyInfo() = GetType(Brushes).GetProperties()

        For i As Integer = 0 To allProps.Length - 1
            dBrushes.Add(allProps(i))

        Next

        ' Builds a 55-entry palette from random picks, which may repeat. Alt mode cycles through
        ' it by seed index.
        For i As Integer = 0 To 54 'List of Brushes
            brList.Add(dBrushes(t.Next(0, dBrushes.Count - 1)))
        Next


        For k As Integer = 0 To seedCount


            If IsStop Then
                Exit For
            End If


            ' The radius grows as k^s. With 3000 seeds, seed 100 sits about 1.15 units from the
            ' center and seed 3000 about 282 units.
            dist = Math.Pow(k, s) / (seedCount / 2)
            ' Each seed turns s full turns past the last, which is an effective step of about
            ' 222.5 degrees. This gives the spiral arms.
            a = 2 * Math.PI * s * k
            posx = dist * Math.Sin(a) + SunFlowerCanvas.Width / 2
            posy = dist * Math.Cos(a) + SunFlowerCanvas.Height / 2


            ' DrawEllipse fills with SeedsColor.Background, so writing a random named brush there
            ' colors each seed. The button keeps the last color afterwards.
            If ChangeWidthHeight OrElse ChangeColor Then

                Dim data = dBrushes(u.Next(dBrushes.Count - 1))
                Dim brush As Windows.Media.SolidColorBrush = DirectCast(data.GetValue(Nothing, Nothing), Windows.Media.SolidColorBrush)
                SeedsColor.Background = brush
            End If


            ' Runs after the Shift/Ctrl block, so Alt wins when both apply. Colors repeat every 55
            ' seeds.
            If ChangeColorBrushes Then

                Dim data = brList(GetIndex(k))
                Dim brush As Windows.Media.SolidColorBrush = DirectCast(data.GetValue(Nothing, Nothing), Windows.Media.SolidColorBrush)
                SeedsColor.Background = brush
            End If


            If ChangeWidthHeight Then
                ' Random.Next excludes its upper bound, so the sliders take values 1 to 11.
                SliderWidth.Value = q.Next(1, 12)
                SliderHeight.Value = r.Next(1, 12)
            End If

            ' Seed size scales from 0 at k = 0 up to 10 at k = seedCount. With the default slider
            ' value of 3, the last seed is 30 units across.
            Me.DrawEllipse(New System.Drawing.Point(CInt(posx), CInt(posy)), k / (seedCount / 10.0))

            ' Lets rendering and key input run between seeds, so the drawing appears step by step
            ' and Space can stop it.
            DoEvents(Me.Dispatcher)

        Next


        SliderHeight.Visibility = Windows.Visibility.Visible
        SliderWidth.Visibility = Windows.Visibility.Visible
        SeedsColor.Visibility = Windows.Visibility.Visible


    End Sub

    ''' <summary>
    ''' Returns i mod 55 by repeated subtraction. For example, 130 becomes 75 and then 20. From
    ''' 55055 up, the loop runs out and the result is 0.
    ''' </summary>
    Private Function GetIndex(ByVal i As Integer) As Integer

        If i <= 54 Then
            Return i
        End If

        For fi As Integer = 1 To 1000 'random index for 56..

            If i - 55 < 55 Then
                Return i - 55
            End If

            i = i - 55
        Next

        Return 0
    End Function

    Public Shared Sub DoEvents(dispatch As System.Windows.Threading.Dispatcher)
        ' Invoke waits until the empty handler runs. At Background priority, that happens only
        ' after higher-priority input and render work already queued.
        dispatch.Invoke(New Action(AddressOf DoEventsHandler), Windows.Threading.DispatcherPriority.Background)
    End Sub

    Private Shared Sub DoEventsHandler()
    End Sub


    ''' <summary>
    ''' The size is w times each slider. The seed takes the fill button's brush, the stroke button's
    ''' brush and the thickness slider's value.
    ''' </summary>
    Public Sub DrawEllipse(ByVal position As System.Drawing.Point, ByVal w As Double)
        Dim ellipse As New Windows.Shapes.Ellipse()
        ellipse.Height = w * SliderHeight.Value
        ellipse.Width = w * SliderWidth.Value

        ellipse.Fill = SeedsColor.Background
        ellipse.StrokeThickness = SliderSeedBorderThickness.Value
        ellipse.Stroke = SeedsStroke.Background

        ' The X offset is measured from the canvas's right edge, so the pattern is mirrored
        ' horizontally against posx.
        Canvas.SetRight(ellipse, position.X - ellipse.Width / 2)
        Canvas.SetTop(ellipse, position.Y - ellipse.Height / 2)
        SunFlowerCanvas.Children.Add(ellipse)

    End Sub


    Private Sub SaveSunflower_OnClick(sender As Object, e As RoutedEventArgs)
        If Not sender Is Nothing Then

            Dim dlg As New Microsoft.Win32.SaveFileDialog()
            dlg.Filter = "PNG Files (*.png)|*.png|All Files (*.*)|*.*"

            Dim result As Nullable(Of Boolean) = dlg.ShowDialog()
            ' The dialog returns a nullable Boolean, so a cancel or Nothing skips saving.
            If result = True Then
                Me.SaveRtb(dlg.FileName)
            End If

        End If

    End Sub

    Private Sub SaveRtb(Optional ByVal fileName As String = "")
        Dim _encoder As Windows.Media.Imaging.PngBitmapEncoder = New Windows.Media.Imaging.PngBitmapEncoder()
        Dim bmp As Windows.Media.Imaging.RenderTargetBitmap = Nothing
        Try

            ' The pixel size is the Frame's size times Resolution, and the DPI is 96 times
            ' Resolution, so the image matches the on-screen size. Only SunFlowerCanvas is
            ' rendered.
            bmp = New Windows.Media.Imaging.RenderTargetBitmap(CInt(Frame.ActualWidth * Resolution), CInt(Frame.ActualHeight * Resolution), 96 * Resolution, 96 * Resolution, Windows.Media.PixelFormats.Default)
            bmp.Render(SunFlowerCanvas)

            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                _encoder.Frames.Add(Windows.Media.Imaging.BitmapFrame.Create(bmp))
                _encoder.Save(fs)
            End Using


        Catch ex As Exception
            ' Any failure in building, rendering or writing the image is reported in a message box
            ' instead of being rethrown.
            MessageBox.Show("Error" & "In " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & Environment.NewLine & ex.ToString)
        Finally
            ' Releases the bitmap's content and forces a collection after every save, whether it
            ' succeeded or failed.
            If bmp IsNot Nothing Then bmp.Clear()
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try

    End Sub

    Private Sub SliderWidth_OnValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double))

        ' The slider tooltips show the current values that DrawEllipse multiplies with.
        SliderWidth.ToolTip = "Width of seed: " & SliderWidth.Value
    End Sub

    Private Sub SliderHeight_OnValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double))
        SliderHeight.ToolTip = "Height of seed: " & SliderHeight.Value
    End Sub

    Private Sub SeedBorderThickness_OnValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double))
        SliderSeedBorderThickness.ToolTip = "Thickness of seed border: " & SliderSeedBorderThickness.Value
    End Sub

    Private Sub BtnAbout_OnClick(sender As Object, e As RoutedEventArgs)
        Try
            Dim be As New AboutWindowEn
            ' Shows the entry assembly file's last write time as the build stamp.
            be.Build = IO.File.GetLastWriteTime(System.Reflection.Assembly.GetEntryAssembly.Location)
            be.LicenseInfo = ""
            be.ShowDialog()
            be = Nothing
        Catch ex As Exception
            MessageBox.Show("Error in  " & System.Reflection.MethodInfo.GetCurrentMethod.Name & ": " & Environment.NewLine & ex.ToString)
        End Try

    End Sub
End Class
