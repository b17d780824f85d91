' Stand-in for the maker's TWAIN ActiveX control (AxTWAININTERFACELib.AxTWAINInterface) and the
' scanner behind it, neither of which can be had here. It offers two simulated sources (a flatbed,
' and a sheet feeder with duplex), answers the capability questions from the selected one, keeps the
' settings it is given and scans, on a timer, a generated page into a real TIFF file (written with
' LibTiff.NET) whose pixel size is the source's size less the margins at Resolution, turned by
' Rotation, in the PixelType's format.
' PressScannerButton is the device's own input: the button on the scanner.
Imports System.Windows.Forms
Imports BitMiracle.LibTiff.Classic
Imports TWAININTERFACELib

Namespace AxTWAININTERFACELib

    Public Class _DTWAINInterfaceEvents_ScannerButtonPressedEvent
        Public launchType As enumLaunchType

        Public Sub New(ByVal launchType As enumLaunchType)
            Me.launchType = launchType
        End Sub
    End Class

    Public Class _DTWAINInterfaceEvents_ScanPercentDoneEvent
        Public percentDone As Integer

        Public Sub New(ByVal percentDone As Integer)
            Me.percentDone = percentDone
        End Sub
    End Class

    Public Class AxTWAINInterface
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Class Source
            Public Name As String
            Public Width As Double
            Public Height As Double
            Public HasFeeder As Boolean
            Public Duplex As Boolean
            Public Hold As Boolean
        End Class

        Private ReadOnly sources As Source() = {
            New Source With {.Name = "Simulated Flatbed", .Width = 8.5, .Height = 11.7},
            New Source With {.Name = "Simulated Duplex Sheet Feeder", .Width = 8.5, .Height = 14, .HasFeeder = True, .Duplex = True, .Hold = True}}

        Public Event InitializationDone(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ScanStarted(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ScanPercentDone(ByVal sender As Object, ByVal e As _DTWAINInterfaceEvents_ScanPercentDoneEvent)
        Public Event ScanDone(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ScanFailed(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ScanCanceled(ByVal sender As Object, ByVal e As EventArgs)
        Public Event TransferReady(ByVal sender As Object, ByVal e As EventArgs)
        Public Event ScannerButtonPressed(ByVal sender As Object, ByVal e As _DTWAINInterfaceEvents_ScannerButtonPressedEvent)

        ''' <summary>
        ''' In this stub OcxState is only stored and is never read, whereas an AxHost-derived
        ''' ActiveX wrapper uses the state it is given to restore the control's saved properties.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Property FileName As String = ""
        Public Property PixelType As enumPixelType = enumPixelType.TWPT_BW
        Public Property Resolution As Integer = 100
        Public Property Brightness As Integer
        Public Property Contrast As Integer
        Public Property Rotation As Integer
        Public Property LeftMargin As Double
        Public Property TopMargin As Double
        Public Property RightMargin As Double
        Public Property BottomMargin As Double
        Public Property SCLPreferred As Boolean
        Public Property BestBinary As Boolean
        Public Property EnableDuplex As Boolean
        ''' <summary>1-based; 0 is no source.</summary>
        Public Property SelectedSource As Integer = 1

        ' A side is scanned in four timer steps of 25 percent each.
        Private WithEvents scanTimer As New Timer With {.Interval = 100}
        Private scanning As Boolean
        Private scanStep As Integer
        Private sidesLeft As Integer

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            BeginInvoke(New MethodInvoker(Sub() RaiseEvent InitializationDone(Me, EventArgs.Empty)))
        End Sub

        Private ReadOnly Property Selected As Source
            Get
                If SelectedSource < 1 OrElse SelectedSource > sources.Length Then Return Nothing
                Return sources(SelectedSource - 1)
            End Get
        End Property

        Public ReadOnly Property SourceCount As Integer
            Get
                Return sources.Length
            End Get
        End Property

        Public ReadOnly Property Sources2(ByVal index As Integer) As String
            Get
                Return sources(index - 1).Name
            End Get
        End Property

        Public ReadOnly Property PhysicalWidth As Double
            Get
                Return If(Selected Is Nothing, 0, Selected.Width)
            End Get
        End Property

        Public ReadOnly Property PhysicalHeight As Double
            Get
                Return If(Selected Is Nothing, 0, Selected.Height)
            End Get
        End Property

        Public ReadOnly Property ScannerReady As Boolean
            Get
                Return Selected IsNot Nothing AndAlso Not scanning
            End Get
        End Property

        ''' <summary>The simulated feeder always holds paper.</summary>
        Public ReadOnly Property ADFLoaded As Boolean
            Get
                Return Selected IsNot Nothing AndAlso Selected.HasFeeder
            End Get
        End Property

        Public ReadOnly Property ADFReady As Boolean
            Get
                Return ADFLoaded AndAlso ScannerReady
            End Get
        End Property

        Public ReadOnly Property ADFDetectsPaper As Boolean
            Get
                Return ADFLoaded
            End Get
        End Property

        Public ReadOnly Property DuplexSupported As Boolean
            Get
                Return Selected IsNot Nothing AndAlso Selected.Duplex
            End Get
        End Property

        ''' <summary>Each source keeps its own setting.</summary>
        Public Property HoldScanner As Boolean
            Get
                Return Selected IsNot Nothing AndAlso Selected.Hold
            End Get
            Set(ByVal value As Boolean)
                If Selected IsNot Nothing Then Selected.Hold = value
            End Set
        End Property

        Public Sub Acquire()
            If Not ScannerReady Then
                RaiseEvent ScanFailed(Me, EventArgs.Empty)
                Return
            End If
            sidesLeft = If(EnableDuplex AndAlso DuplexSupported, 2, 1)
            StartSide()
            RaiseEvent ScanStarted(Me, EventArgs.Empty)
        End Sub

        Public Sub StopScan()
            If Not scanning Then Return
            scanTimer.Stop()
            scanning = False
            RaiseEvent ScanCanceled(Me, EventArgs.Empty)
        End Sub

        Public Sub PressScannerButton(ByVal launchType As enumLaunchType)
            RaiseEvent ScannerButtonPressed(Me, New _DTWAINInterfaceEvents_ScannerButtonPressedEvent(launchType))
        End Sub

        Private Sub StartSide()
            scanning = True
            scanStep = 0
            scanTimer.Start()
        End Sub

        Private Sub scanTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles scanTimer.Tick
            scanStep += 1
            RaiseEvent ScanPercentDone(Me, New _DTWAINInterfaceEvents_ScanPercentDoneEvent(25 * scanStep))
            If scanStep < 4 Then Return

            scanTimer.Stop()
            scanning = False
            If Not WritePage() Then
                RaiseEvent ScanFailed(Me, EventArgs.Empty)
                Return
            End If
            sidesLeft -= 1
            RaiseEvent ScanDone(Me, EventArgs.Empty)
            If sidesLeft > 0 AndAlso Not scanning Then
                StartSide()
                RaiseEvent TransferReady(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>Writes the scanned side to FileName as a TIFF; False when it cannot be written.</summary>
        Private Function WritePage() As Boolean
            Dim width As Integer = CInt((Selected.Width - LeftMargin - RightMargin) * Resolution)
            Dim height As Integer = CInt((Selected.Height - TopMargin - BottomMargin) * Resolution)
            If width < 1 OrElse height < 1 Then Return False
            Dim turns As Integer = ((Rotation \ 90) Mod 4 + 4) Mod 4
            Dim outWidth As Integer = If(turns Mod 2 = 0, width, height)
            Dim outHeight As Integer = If(turns Mod 2 = 0, height, width)
            Dim samples As Integer = If(PixelType = enumPixelType.TWPT_RGB, 3, 1)

            ' Black and white cuts at the middle level; AccuPage (BestBinary) at the page's mean level.
            Dim threshold As Integer = 128
            If BestBinary Then
                Dim sum As Long = 0
                For x As Integer = 0 To width - 1
                    sum += Level(x, height - 1, width, height)
                Next
                threshold = CInt(sum \ width)
            End If

            Try
                Using tif As Tiff = Tiff.Open(FileName, "w")
                    If tif Is Nothing Then Return False
                    tif.SetField(TiffTag.IMAGEWIDTH, outWidth)
                    tif.SetField(TiffTag.IMAGELENGTH, outHeight)
                    tif.SetField(TiffTag.BITSPERSAMPLE, If(PixelType = enumPixelType.TWPT_BW, 1, 8))
                    tif.SetField(TiffTag.SAMPLESPERPIXEL, samples)
                    tif.SetField(TiffTag.PHOTOMETRIC, If(samples = 3, Photometric.RGB, Photometric.MINISBLACK))
                    tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                    tif.SetField(TiffTag.XRESOLUTION, CDbl(Resolution))
                    tif.SetField(TiffTag.YRESOLUTION, CDbl(Resolution))
                    tif.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)

                    Dim row(If(PixelType = enumPixelType.TWPT_BW, (outWidth + 7) \ 8, outWidth * samples) - 1) As Byte
                    For y As Integer = 0 To outHeight - 1
                        Array.Clear(row, 0, row.Length)
                        For x As Integer = 0 To outWidth - 1
                            ' The point of the unturned page that lands on (x, y) after turning clockwise.
                            Dim sx As Integer = {x, y, width - 1 - x, width - 1 - y}(turns)
                            Dim sy As Integer = {y, height - 1 - x, height - 1 - y, x}(turns)
                            Dim v As Integer = Level(sx, sy, width, height)
                            Select Case PixelType
                                Case enumPixelType.TWPT_BW
                                    If v >= threshold Then row(x \ 8) = row(x \ 8) Or CByte(&H80 >> (x Mod 8))
                                Case enumPixelType.TWPT_GRAY
                                    row(x) = CByte(v)
                                Case Else
                                    row(3 * x) = CByte(v)
                                    row(3 * x + 1) = CByte(v)
                                    row(3 * x + 2) = CByte(255 - v)
                            End Select
                        Next
                        If Not tif.WriteScanline(row, y) Then Return False
                    Next
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The simulated page: a dark band across the top over a ramp from black to white.</summary>
        Private Function Level(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
            Dim plain As Integer = If(y < height \ 10, 64, 255 * x \ Math.Max(1, width - 1))
            ' Brightness and Contrast run from -1000 to 1000, as in TWAIN.
            Dim adjusted As Integer = (plain - 128) * (1000 + Contrast) \ 1000 + 128 + Brightness * 255 \ 1000
            Return Math.Max(0, Math.Min(255, adjusted))
        End Function

    End Class

End Namespace
