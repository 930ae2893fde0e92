Imports OBLEMEX

Public Class SelectSpectrometerTests
    <Fact>
    Public Sub SeveralDevicesWithoutTheRequiredSerialOpenTheSelection()
        OnUiThread(Sub()
                       Prepare(New Dictionary(Of String, Func(Of Double, Double)) From {
                           {"QEP0001_QE-PRO", AddressOf Diamond}, {"USB4C0002_USB4000", AddressOf Diamond}})
                       AnswerDialogs(Sub(dialog)
                                         Dim selection As SelectSpectrometer = dialog
                                         ' Choosing the second row connects to the second device,
                                         ' so its index is 1.
                                         selection.ListView1.Items(1).Selected = True
                                         selection.Button2.PerformClick()
                                     End Sub)
                       Dim main As Full = StartProgram()
                       Assert.True(main.PanelInst.Visible)
                       Assert.Equal(1, spectrometerIndex)
                       Assert.Equal("USB4000", ConnectedSpectrometerModel)
                       Assert.Equal("USB4C0002", SerialNumber)
                       ' Cancelling the selection leaves no connection.
                       AnswerDialogs(Sub(dialog) CType(dialog, SelectSpectrometer).Button1.PerformClick())
                       ' Calling ConnectSpectrometer directly runs the selection again without
                       ' restarting the form.
                       main.ConnectSpectrometer()
                       Assert.True(main.PanelError.Visible)
                   End Sub)
    End Sub
End Class
