' Drives a two-tab photo-booth window: a camera tab shows frames from WebCam or a fixed layout
' image, freezes one as a capture, and hands it to an ink tab as the canvas background for
' drawing. Camera state lives in webcam_started and in which buttons have height 55 rather than 0;
' ink state lives in the shared inkDA, which every tool and size handler edits and reassigns to
' InkCanvas1. Pen size is mirrored from the CnvPaintEllipse preview shape, and colour comes from
' sampling one pixel of the picker image. The finished drawing is rendered to a JPEG and either
' saved beside the executable or saved and mailed as an attachment.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Effects
Imports System.Windows.Media.Animation
Imports System.Windows.Input
Imports System.Windows.Ink
Imports System.Windows.Media.Imaging
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Windows.Interop

Partial Public Class MainWindow

    ''' <summary>
    ''' Set up and started only in BtnCamRun_Click; BtnCamStop_Click stops it only when
    ''' webcam_started is True.
    ''' </summary>
    Private webcam As New WebCam
    ''' <summary>
    ''' A single instance shared by all ink handlers; they change its fields and then reassign it so
    ''' InkCanvas1 picks up the new settings.
    ''' </summary>
    Private inkDA As New DrawingAttributes
    ''' <summary>
    ''' eff_on and eff_off mark the selected tool: a black glow for the active button, a white one
    ''' for the others.
    ''' </summary>
    Private eff_on As New DropShadowEffect
    Private eff_off As New DropShadowEffect
    Private def_snd As New System.Media.SoundPlayer
    Private base_dir As String = AppDomain.CurrentDomain.BaseDirectory
    Private webcam_started As Boolean = False
    ''' <summary>
    ''' Has no As clause, so it is Object-typed; it tracks whether the colour picker is slid into
    ''' view.
    ''' </summary>
    Private pick_vis = False
    Private picker_mouse_down As Boolean = False
    Private md_timer As New System.Windows.Threading.DispatcherTimer
    Private prepost As Boolean = False
    Private bmp1 As InteropBitmap
    Private bmp2 As InteropBitmap
    ''' <summary>
    ''' A VB upper bound of 4 gives five bytes; CopyPixels with stride 4 fills only the first four.
    ''' </summary>
    Private pix1(4) As Byte
    Private pix2(4) As Byte

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        ' Without this file ImgPicker keeps whatever source the markup gave it; a missing source
        ' makes picker sampling throw, which ImgPicker_MouseMove swallows.
        If My.Computer.FileSystem.FileExists(base_dir & "res\picker.bmp") Then
            ImgPicker.Source = New BitmapImage(New Uri(base_dir & "res\picker.bmp"))
        End If

        ' Only the path is set here; SoundPlayer loads the file on its first Play.
        def_snd.SoundLocation = base_dir & "res\default.wav"

        eff_on.Color = Colors.Black
        eff_on.ShadowDepth = 0
        eff_on.Direction = 320
        eff_on.BlurRadius = 10

        eff_off.Color = Colors.White
        eff_off.ShadowDepth = 0
        eff_off.Direction = 320
        eff_off.BlurRadius = 10

        inkDA.Color = Colors.Black
        ' FindName returns Object, so width and height are read late-bound from the preview
        ' ellipse.
        inkDA.Height = CnvPaint.FindName("CnvPaintEllipse").width
        inkDA.Width = CnvPaint.FindName("CnvPaintEllipse").height
        inkDA.FitToCurve = True
        InkCanvas1.DefaultDrawingAttributes = inkDA

        ' Height 0 hides a button while keeping it in the tree; the camera handlers swap these
        ' heights between 0 and 55 to show one button set at a time.
        BtnCamStop.Height = 0
        BtnCamPhoto.Height = 0

        imgVideo.Source = New BitmapImage(New Uri("pack://application:,,,/blank.jpg"))

    End Sub

    ''' <summary>
    ''' Builds a non-tiled brush from a file under res, scaled to cover a fixed absolute area of
    ''' bg_width by bg_height.
    ''' </summary>
    Private Function SetBGBrush(bg_filename As String, bg_width As Integer, bg_height As Integer) As ImageBrush
        Dim tmp_br As New ImageBrush()
        tmp_br.ImageSource = New BitmapImage(New Uri(base_dir + "res\" + bg_filename))
        tmp_br.Stretch = Stretch.UniformToFill
        tmp_br.TileMode = TileMode.None
        tmp_br.Viewport = New Rect(0, 0, bg_width, bg_height)
        tmp_br.ViewportUnits = BrushMappingMode.Absolute
        Return tmp_br
    End Function

    Private Sub BtnCamRun_Click(sender As Object, e As RoutedEventArgs) Handles BtnCamRun.Click
        Dim run_snd As New System.Media.SoundPlayer(base_dir & "res\cam_run.wav")
        run_snd.Play()
        ' When layout.jpg sits in the base folder it replaces the live camera, and webcam_started
        ' stays False, so a later stop leaves that image on screen.
        If IO.File.Exists(base_dir & "layout.jpg") Then
            imgVideo.Source = New BitmapImage(New Uri(base_dir & "layout.jpg"))
        Else
            webcam.InitializeWebCam(imgVideo)
            webcam.Start()
            webcam_started = True
        End If
        BtnCamRun.IsEnabled = False
        BtnCamStop.IsEnabled = True
        BtnCamRun.Height = 0
        BtnCamPhoto.Height = 55
        BtnCamStop.Height = 55
    End Sub

    Private Sub BtnCamPhoto_Click(sender As Object, e As RoutedEventArgs) Handles BtnCamPhoto.Click

        Dim shot_snd As New System.Media.SoundPlayer(base_dir & "res\cam_shot.wav")
        shot_snd.Play()
        ' Copies the current video source reference into the capture view.
        ImgCapture.Source = imgVideo.Source
        BrdCamSys.Visibility = Windows.Visibility.Visible
        Dim tt As New TranslateTransform
        BrdCamSys.RenderTransform = tt
        ' BrdCamSys may still be Hidden here, but Hidden elements keep their layout size, so
        ' ActualWidth is valid; the panel enters from two widths to the right and eases back to 0
        ' with a slight overshoot.
        Dim daxx As New DoubleAnimation(2 * BrdCamSys.ActualWidth, 0, TimeSpan.FromSeconds(0.5))
        Dim bee As New BackEase
        bee.EasingMode = EasingMode.EaseOut
        bee.Amplitude = 0.2
        daxx.EasingFunction = bee
        tt.BeginAnimation(TranslateTransform.XProperty, daxx)

    End Sub

    Private Sub BtnCamStop_Click(sender As Object, e As RoutedEventArgs) Handles BtnCamStop.Click
        Dim stop_snd As New System.Media.SoundPlayer(base_dir & "res\cam_stop.wav")
        stop_snd.Play()
        If webcam_started Then
            webcam.Stop()
            webcam_started = False
            imgVideo.Source = New BitmapImage(New Uri("pack://application:,,,/blank.jpg"))
        End If
        BrdCamSys.Visibility = Windows.Visibility.Hidden
        BtnCamRun.IsEnabled = True
        BtnCamStop.IsEnabled = False
        BtnCamStop.Height = 0
        BtnCamPhoto.Height = 0
        BtnCamRun.Height = 55
    End Sub

    Private Sub BtnCamToPaint_Click(sender As Object, e As RoutedEventArgs) Handles BtnCamToPaint.Click
        ' Fades the ink canvas in from transparent over one second.
        Dim da_fade As New DoubleAnimation(0, 1, TimeSpan.FromSeconds(1))
        InkCanvas1.BeginAnimation(InkCanvas.OpacityProperty, da_fade)
        def_snd.Play()
        ' The capture becomes the canvas background before the camera is stopped, because stopping
        ' replaces imgVideo.Source with the blank image.
        InkCanvas1.Background = New ImageBrush(ImgCapture.Source)
        ' Reuses the stop handler to stop the camera, hide the capture panel and restore the Run
        ' button.
        BtnCamStop_Click(Nothing, Nothing)
        TabControl3.SelectedIndex = 1

        Dim tt As New TranslateTransform
        BrdInkPanel.RenderTransform = tt
        ' The ink panel slides in from the left while the side panel slides in from the right;
        ' both animations share one BackEase.
        Dim daxx As New DoubleAnimation(-100, 0, TimeSpan.FromSeconds(0.75))
        Dim bee As New BackEase
        bee.EasingMode = EasingMode.EaseOut
        bee.Amplitude = 0.2
        daxx.EasingFunction = bee
        tt.BeginAnimation(TranslateTransform.XProperty, daxx)

        Dim tt2 As New TranslateTransform
        BrdInkSysPanel.RenderTransform = tt2
        Dim daxx2 As New DoubleAnimation(100, 0, TimeSpan.FromSeconds(0.75))
        daxx2.EasingFunction = bee
        tt2.BeginAnimation(TranslateTransform.XProperty, daxx2)

    End Sub

    Private Sub Pick_Show()
        BrdPicker.Visibility = Windows.Visibility.Visible
        ' A fresh transform each time means the slide always starts from -ActualWidth, whatever
        ' offset the previous animation left.
        Dim daxx As New DoubleAnimation(-BrdPicker.ActualWidth, 0, TimeSpan.FromSeconds(0.5))
        Dim tt As New TranslateTransform
        BrdPicker.RenderTransform = tt
        Dim bee As New BackEase
        bee.EasingMode = EasingMode.EaseOut
        bee.Amplitude = 0.2
        daxx.EasingFunction = bee
        tt.BeginAnimation(TranslateTransform.XProperty, daxx)
        pick_vis = True
    End Sub

    Private Sub Pick_Hide()
        ' Slides 100 units past its own width to the left; the border stays Visible but sits
        ' off-screen.
        Dim daxx As New DoubleAnimation(0, -BrdPicker.ActualWidth - 100, TimeSpan.FromSeconds(0.5))
        Dim tt As New TranslateTransform
        BrdPicker.RenderTransform = tt
        Dim bee As New BackEase
        bee.EasingMode = EasingMode.EaseIn
        bee.Amplitude = 0.2
        daxx.EasingFunction = bee
        tt.BeginAnimation(TranslateTransform.XProperty, daxx)
        pick_vis = False
    End Sub

    Private Sub BtnInkColor_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkColor.Click
        def_snd.Play()
        ' Compares the Object-typed flag with True to toggle the picker.
        If pick_vis = True Then
            Pick_Hide()
        Else
            Pick_Show()
        End If
    End Sub

    Private Sub BtnInkPaint_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkPaint.Click
        def_snd.Play()
        BtnInkPaint.Effect = eff_on
        BtnInkHL.Effect = eff_off
        BtnInkErase.Effect = eff_off
        With inkDA
            .IsHighlighter = False
            ' Pen size is re-read from the preview ellipse so a size change made in another tool
            ' applies when switching back.
            .Width = CnvPaint.FindName("CnvPaintEllipse").width
            .Height = CnvPaint.FindName("CnvPaintEllipse").height
        End With
        InkCanvas1.DefaultDrawingAttributes = inkDA
        InkCanvas1.EditingMode = InkCanvasEditingMode.Ink
    End Sub

    Private Sub BtnInkHL_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkHL.Click
        def_snd.Play()
        BtnInkPaint.Effect = eff_off
        BtnInkHL.Effect = eff_on
        BtnInkErase.Effect = eff_off
        With inkDA
            ' Same as the pen, except strokes are drawn as a highlighter.
            .IsHighlighter = True
            .Width = CnvPaint.FindName("CnvPaintEllipse").width
            .Height = CnvPaint.FindName("CnvPaintEllipse").height
        End With
        InkCanvas1.DefaultDrawingAttributes = inkDA
        InkCanvas1.EditingMode = InkCanvasEditingMode.Ink
    End Sub

    Private Sub BtnInkErase_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkErase.Click
        def_snd.Play()
        BtnInkPaint.Effect = eff_off
        BtnInkHL.Effect = eff_off
        BtnInkErase.Effect = eff_on
        ' Point erasing removes only the touched parts of strokes.
        InkCanvas1.EditingMode = InkCanvasEditingMode.EraseByPoint
    End Sub

    Private Sub BtnInkEraseBlock_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkEraseBlock.Click
        def_snd.Play()
        BtnInkPaint.Effect = eff_off
        BtnInkHL.Effect = eff_off
        ' Lights the same Erase button as point erasing, but strokes are removed whole.
        BtnInkErase.Effect = eff_on
        InkCanvas1.EditingMode = InkCanvasEditingMode.EraseByStroke
    End Sub

    Private Sub BtnInkClear_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkClear.Click
        def_snd.Play()
        InkCanvas1.Strokes.Clear()
        ' Removes both the drawing and the captured photo background.
        InkCanvas1.Background = New SolidColorBrush(Colors.White)
    End Sub

    Private Sub BtnSizePlus_Click(sender As Object, e As RoutedEventArgs) Handles BtnSizePlus.Click
        def_snd.Play()
        ' Late-bound Double sizes are converted to Integer here.
        Dim w As Integer = CnvPaint.FindName("CnvPaintEllipse").width
        Dim h As Integer = CnvPaint.FindName("CnvPaintEllipse").height
        ' Growth needs both sides at most 40, so a side stops at 42; for example a 40 by 30 pen
        ' widens to 42 by 30, and after that neither Plus button changes either side.
        If (w <= 40 And h <= 40) Then
            CnvPaint.FindName("CnvPaintEllipse").width = w + 2
        End If
        inkDA.Height = CnvPaint.FindName("CnvPaintEllipse").height
        inkDA.Width = CnvPaint.FindName("CnvPaintEllipse").width
        InkCanvas1.DefaultDrawingAttributes = inkDA
    End Sub

    ''' <summary>
    ''' The right-button form of Plus grows height instead of width, with the same limit.
    ''' </summary>
    Private Sub BtnSizePlus_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles BtnSizePlus.MouseRightButtonUp
        def_snd.Play()
        Dim w As Integer = CnvPaint.FindName("CnvPaintEllipse").width
        Dim h As Integer = CnvPaint.FindName("CnvPaintEllipse").height
        If (w <= 40 And h <= 40) Then
            CnvPaint.FindName("CnvPaintEllipse").height = h + 2
        End If
        inkDA.Height = CnvPaint.FindName("CnvPaintEllipse").height
        inkDA.Width = CnvPaint.FindName("CnvPaintEllipse").width
        InkCanvas1.DefaultDrawingAttributes = inkDA
    End Sub

    Private Sub BtnSizeMin_Click(sender As Object, e As RoutedEventArgs) Handles BtnSizeMin.Click
        def_snd.Play()
        Dim w As Integer = CnvPaint.FindName("CnvPaintEllipse").width
        Dim h As Integer = CnvPaint.FindName("CnvPaintEllipse").height
        ' Shrinking stops once either side is 2, so a 2 by 10 pen cannot be narrowed or shortened;
        ' from 4 by 10 one click gives 2 by 10.
        If (Not w = 2 And Not h = 2) Then
            CnvPaint.FindName("CnvPaintEllipse").width = w - 2
            inkDA.Height = CnvPaint.FindName("CnvPaintEllipse").height
            inkDA.Width = CnvPaint.FindName("CnvPaintEllipse").width
        End If
        InkCanvas1.DefaultDrawingAttributes = inkDA
    End Sub

    ''' <summary>
    ''' The right-button form of Minus shrinks height instead of width, with the same floor.
    ''' </summary>
    Private Sub BtnSizeMin_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles BtnSizeMin.MouseRightButtonUp
        def_snd.Play()
        Dim w As Integer = CnvPaint.FindName("CnvPaintEllipse").width
        Dim h As Integer = CnvPaint.FindName("CnvPaintEllipse").height
        If (Not w = 2 And Not h = 2) Then
            CnvPaint.FindName("CnvPaintEllipse").height = h - 2
            inkDA.Height = CnvPaint.FindName("CnvPaintEllipse").height
            inkDA.Width = CnvPaint.FindName("CnvPaintEllipse").width
        End If
        InkCanvas1.DefaultDrawingAttributes = inkDA
    End Sub

    Private Sub ImgPicker_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles ImgPicker.MouseDown
        picker_mouse_down = True
        ' Samples straight away so a click without movement still picks a colour.
        ImgPicker_MouseMove(Nothing, Nothing)
    End Sub

    Private Sub ImgPicker_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles ImgPicker.MouseUp
        ' Releasing the button ends the pick and slides the picker away.
        Pick_Hide()
        picker_mouse_down = False
    End Sub

    Private Sub ImgPicker_MouseMove(sender As Object, e As MouseEventArgs) Handles ImgPicker.MouseMove

        If picker_mouse_down Then
            Dim bmp As BitmapSource = ImgPicker.Source
            Dim pix(4) As Byte

            Try
                ' The mouse position over ImgPicker is converted to integer pixel coordinates and
                ' cropped to one pixel; a point outside the bitmap or a missing source throws, and
                ' the empty Catch leaves the colour unchanged.
                Dim crbmp As New CroppedBitmap(bmp, New Int32Rect(Mouse.GetPosition(ImgPicker).X, Mouse.GetPosition(ImgPicker).Y, 1, 1))
                crbmp.CopyPixels(pix, 4, 0)
                ' The code treats bytes 0, 1 and 2 as blue, green and red; the preview is drawn
                ' opaque while InkColor gets a half-transparent version with alpha 128.
                BorderCnv.Background = New SolidColorBrush(Color.FromRgb(pix(2), pix(1), pix(0)))
                InkColor.Background = New SolidColorBrush(Color.FromArgb(128, pix(2), pix(1), pix(0)))
                inkDA.Color = Color.FromRgb(pix(2), pix(1), pix(0))
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub BtnInkSave_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkSave.Click
        def_snd.Play()
        ' Renders the whole canvas, including its background, at 96 DPI into a bitmap slightly
        ' larger than its reported size.
        Dim w = CInt(InkCanvas1.ActualWidth + 7)
        Dim h = CInt(InkCanvas1.ActualHeight + 8)
        Dim bmp = New RenderTargetBitmap(w, h, 96, 96, PixelFormats.Default)
        bmp.Render(InkCanvas1)
        Dim encoder = New JpegBitmapEncoder()
        encoder.Frames.Add(BitmapFrame.Create(bmp))
        Try
            ' The name joins "is_", a six-digit hour-minute-second time, "_", and an eight-digit
            ' day-month-year date; FileMode.Create overwrites a file saved within the same second.
            Dim file = System.IO.File.Open(base_dir & "is_" & DateTime.Now.ToString("HHmmss") & "_" & DateTime.Now.ToString("ddMMyyyy") & ".jpg", IO.FileMode.Create)
            encoder.Save(file)
            file.Close()

            BorderMsg.Visibility = Windows.Visibility.Visible
            ' AutoReverse makes the confirmation slide in from the right and then back out over
            ' the same second.
            Dim daxx As New DoubleAnimation(BorderMsg.ActualWidth + 20, 0, TimeSpan.FromSeconds(1))
            Dim tt As New TranslateTransform
            BorderMsg.RenderTransform = tt
            Dim bee As New BackEase
            bee.EasingMode = EasingMode.EaseOut
            bee.Amplitude = 0.2
            daxx.EasingFunction = bee
            daxx.AutoReverse = True
            tt.BeginAnimation(TranslateTransform.XProperty, daxx)
        Catch ex As Exception
            ' Any save failure is shown to the user and the confirmation is skipped.
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Compares successive video frames: each call flips prepost, so one call stores the current
    ''' frame in bmp1 and the next stores a frame in bmp2 and samples both.
    ''' </summary>
    Sub md_timer_tick(sender As Object, e As EventArgs)
        Dim rms As Double = 0
        prepost = Not prepost
        If prepost Then
            ' Assigning Source to an InteropBitmap field works only while the displayed frame is
            ' of that type.
            bmp1 = imgVideo.Source
        Else
            bmp2 = imgVideo.Source

            ' Samples a grid every 50 pixels from 1; for a 640 by 480 frame x takes 13 values (1
            ' to 601) and y takes 10 (1 to 451), giving 130 sample points.
            For x As Double = 1 To imgVideo.Source.Width Step 50 '50 pixels on X
                For y As Double = 1 To imgVideo.Source.Height Step 50 '50 pixels on Y

                    Dim cbmp = New CroppedBitmap(bmp1, New Int32Rect(x, y, 1, 1))
                    Dim cbmp2 = New CroppedBitmap(bmp2, New Int32Rect(x, y, 1, 1))

                    Try
                        ' If a read fails, pix1 and pix2 keep the previous sample's bytes, so that
                        ' point repeats the last values.
                        cbmp.CopyPixels(pix1, 4, 0)
                        cbmp2.CopyPixels(pix2, 4, 0)
                    Catch ex As Exception
                    End Try


                    ' Adds each sample's red, green and blue total from the first frame and
                    ' subtracts the second frame's total.
                    rms = rms + pix1(2) + pix1(1) + pix1(0) - pix2(2) - pix2(1) - pix2(0)

                Next y
            Next x

        End If
    End Sub

    Private Sub BtnInkEmail_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkEmail.Click
        def_snd.Play()
        Dim fname As String = base_dir & "is_" & DateTime.Now.ToString("HHmmss") & "_" & DateTime.Now.ToString("ddMMyyyy") & ".jpg"
        ' Unlike the save button, this renders at the canvas's exact size.
        Dim bmp = New RenderTargetBitmap(CInt(InkCanvas1.ActualWidth), CInt(InkCanvas1.ActualHeight), 96, 96, PixelFormats.Default)
        bmp.Render(InkCanvas1)
        Dim encoder = New JpegBitmapEncoder()
        encoder.Frames.Add(BitmapFrame.Create(bmp))
        Try
            Dim file = System.IO.File.Open(fname, IO.FileMode.Create)
            encoder.Save(file)
            file.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' Without a saved file there is nothing to attach, so no mail is built or sent.
            Exit Sub
        End Try

        Dim msg As New MailMessage()
        msg.To.Add("recipient@mail.example")
        msg.From = New MailAddress("user@domain", "name", System.Text.Encoding.UTF8)
        msg.Subject = "subj"
        msg.SubjectEncoding = System.Text.Encoding.UTF8
        msg.Body = "body"
        msg.BodyEncoding = System.Text.Encoding.UTF8
        msg.IsBodyHtml = False
        msg.Priority = MailPriority.Normal

        Dim client As New SmtpClient()
        ' The password is read from the application settings under the key smtp_password.
        client.Credentials = New System.Net.NetworkCredential("user", System.Configuration.ConfigurationManager.AppSettings("smtp_password"))
        client.Port = 25
        client.Host = "smtp.yandex.ru"
        client.EnableSsl = True

        ' The attachment opens the file just written; disposing the message below releases it.
        Dim image = New Attachment(fname)
        msg.Attachments.Add(image)
        ' A send failure is reported but still falls through to disposal.
        Try
            client.Send(msg)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        msg.Dispose()
        client.Dispose()

    End Sub

    Private Sub BtnInkClose_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkClose.Click
        Me.Close()
    End Sub

    Private Sub BtnCamClose_Click(sender As Object, e As RoutedEventArgs) Handles BtnCamClose.Click
        Me.Close()
    End Sub

    Private Sub BtnInkMax_Click(sender As Object, e As RoutedEventArgs) Handles BtnInkMax.Click
        ' Both tabs have their own maximise button, so each handler keeps both labels in step.
        If WindowState = Windows.WindowState.Maximized Then
            WindowState = Windows.WindowState.Normal
            BtnInkMax.Content = "max"
            BtnCamMax.Content = "max"
        Else
            WindowState = Windows.WindowState.Maximized
            BtnInkMax.Content = "min"
            BtnCamMax.Content = "min"
        End If
    End Sub

    Private Sub BtnCamMax_Click(sender As Object, e As RoutedEventArgs) Handles BtnCamMax.Click
        If WindowState = Windows.WindowState.Maximized Then
            WindowState = Windows.WindowState.Normal
            BtnInkMax.Content = "max"
            BtnCamMax.Content = "max"
        Else
            WindowState = Windows.WindowState.Maximized
            BtnInkMax.Content = "min"
            BtnCamMax.Content = "min"
        End If
    End Sub

    Private Sub GridMove_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles GridMove.MouseDown
        ' DragMove throws unless the left button is pressed, so other buttons return early.
        If e.LeftButton = Input.MouseButtonState.Released Then
            Return
        End If
        DragMove()
    End Sub

    Private Sub imgVideo_Drop(sender As Object, e As DragEventArgs) Handles imgVideo.Drop
        Try
            ' Takes the first path from a file drop and shows it as the video image, then runs the
            ' photo step so the dropped image becomes the capture; non-file data or an unreadable
            ' image ends in the generic message.
            imgVideo.Source = New BitmapImage(New Uri(CType(e.Data.GetData(DataFormats.FileDrop, True), Array).GetValue(0).ToString))
            BtnCamPhoto_Click(Nothing, Nothing)
        Catch ex As Exception
            MessageBox.Show("Error Doing Drag/Drop")
        End Try
    End Sub

End Class
