' STAND-IN for the Ocean Optics OmniDriver, the spectrometer's device driver, which cannot be had
' here. Each file <serial>_<model>.txt in the folder Spectrometers beside the running exe is one
' connected spectrometer (indexes in name order), its lines "wavelength,counts" as measured at
' 100 ms. getSpectrum re-reads the file, waits its integration time like the device, and scales the
' counts by that time, capped at getMaximumIntensity. The correction setters only record.
Imports System.Globalization
Imports System.IO
Imports System.Threading

Namespace OmniDriver

    Public Class NETWrapper
        Private Const MaximumIntensity As Integer = 65535
        Private devices As String() = {}
        Private lastException As String = ""
        Private integrationTimes As Integer()
        Private scansToAverage As Integer()
        Private boxcarWidths As Integer()
        Private electricalDarkCorrections As Integer()
        Private nonlinearityCorrections As Integer()

        Public Function openAllSpectrometers() As Integer
            Dim folder As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Spectrometers")
            If Not Directory.Exists(folder) Then
                lastException = "No spectrometer folder: " & folder
                Return -1
            End If
            devices = Directory.GetFiles(folder, "*_*.txt").OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
            integrationTimes = Enumerable.Repeat(100000, devices.Length).ToArray()
            scansToAverage = Enumerable.Repeat(1, devices.Length).ToArray()
            boxcarWidths = New Integer(devices.Length - 1) {}
            electricalDarkCorrections = New Integer(devices.Length - 1) {}
            nonlinearityCorrections = New Integer(devices.Length - 1) {}
            Return devices.Length
        End Function

        Public Sub closeAllSpectrometers()
            devices = {}
        End Sub

        Public Function getLastException() As String
            Return lastException
        End Function

        Public Function getSerialNumber(ByVal index As Integer) As String
            Dim name As String = Path.GetFileNameWithoutExtension(devices(index))
            Return name.Substring(0, name.IndexOf("_"c))
        End Function

        Public Function getName(ByVal index As Integer) As String
            Dim name As String = Path.GetFileNameWithoutExtension(devices(index))
            Return name.Substring(name.IndexOf("_"c) + 1)
        End Function

        Public Function getWavelengths(ByVal index As Integer) As Double()
            Return ReadColumn(index, 0)
        End Function

        ''' <summary>
        ''' getSpectrum ignores the recorded scans to average, boxcar width and both correction
        ''' flags, so they leave the counts unchanged here; the OmniDriver applies these settings to
        ''' the spectrum it returns, averaging scans, smoothing over the boxcar and correcting for
        ''' electrical dark and detector nonlinearity.
        ''' </summary>
        Public Function getSpectrum(ByVal index As Integer) As Double()
            Thread.Sleep(integrationTimes(index) \ 1000)
            Dim scale As Double = integrationTimes(index) / 100000
            Return ReadColumn(index, 1).Select(Function(c) Math.Min(MaximumIntensity, c * scale)).ToArray()
        End Function

        Public Function getMaximumIntensity(ByVal index As Integer) As Integer
            Return MaximumIntensity
        End Function

        Public Sub setIntegrationTime(ByVal index As Integer, ByVal microseconds As Integer)
            integrationTimes(index) = microseconds
        End Sub

        Public Function getIntegrationTime(ByVal index As Integer) As Integer
            Return integrationTimes(index)
        End Function

        Public Sub setScansToAverage(ByVal index As Integer, ByVal scans As Integer)
            scansToAverage(index) = scans
        End Sub

        Public Function getScansToAverage(ByVal index As Integer) As Integer
            Return scansToAverage(index)
        End Function

        Public Sub setBoxcarWidth(ByVal index As Integer, ByVal width As Integer)
            boxcarWidths(index) = width
        End Sub

        Public Function getBoxcarWidth(ByVal index As Integer) As Integer
            Return boxcarWidths(index)
        End Function

        Public Sub setCorrectForElectricalDark(ByVal index As Integer, ByVal enable As Integer)
            electricalDarkCorrections(index) = enable
        End Sub

        Public Sub setCorrectForDetectorNonlinearity(ByVal index As Integer, ByVal enable As Integer)
            nonlinearityCorrections(index) = enable
        End Sub

        ''' <summary>One column of the device file, skipping blank and # lines.</summary>
        Private Function ReadColumn(ByVal index As Integer, ByVal column As Integer) As Double()
            Return File.ReadAllLines(devices(index)).
                Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).
                Select(Function(l) Double.Parse(l.Split(","c)(column), CultureInfo.InvariantCulture)).ToArray()
        End Function
    End Class

    ''' <summary>Only created by the program.</summary>
    Public Class NETPixelBinningWrapper
    End Class

End Namespace
