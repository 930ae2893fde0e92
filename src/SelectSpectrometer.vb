' Lists the connected spectrometers in a list view and lets the user choose one to initialize. The
' Load handler is empty, so the list is filled only when PopulateSpectrometers is called. It opens
' every device through wrapper and adds one row per device index. Button2, or a double-click on a
' row, passes the selected row's index to Full.InitializeSpectrometer and closes the form.
Imports NationalInstruments


Public Class SelectSpectrometer

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub SelectSpectrometer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub PopulateSpectrometers()


        Dim count As Integer = 0

        ' count is the number of devices opened, so rows are numbered 0 to count - 1, and that
        ' index later identifies the device.
        count = wrapper.openAllSpectrometers

        Dim row As ListViewItem
        ' The columns are the index, the serial number, a model label and an empty fourth column;
        ' the same array is refilled on each pass.
        Dim Output(3) As String
        For i As Integer = 0 To count - 1
            Output(0) = i
            Output(1) = wrapper.getSerialNumber(i)
            ' The model label comes from the start of the serial number: a serial beginning "MAGA"
            ' gets the UV-Vis-NIR label, the "QEP" test compares only three characters, and any
            ' serial that matches no prefix gets "Unknown product".
            If Strings.Left(Output(1), 4) = "MAGI" Then
                Output(2) = "Gemtrix GemmoRaman-532"
            ElseIf Strings.Left(Output(1), 4) = "MAGA" Then
                Output(2) = "Gemtrix GemmoSphere UV-Vis-NIR"
            ElseIf Strings.Left(Output(1), 4) = "MAGQ" Then
                Output(2) = "Gemtrix GemmoRaman-532SG"
            ElseIf Strings.Left(Output(1), 3) = "QEP" Then
                Output(2) = "Gemtrix GemmoRaman-532SG"
            ElseIf Strings.Left(Output(1), 4) = "MAGR" Then
                Output(2) = "Gemtrix GemmoRaman-532SG"
            ElseIf Strings.Left(Output(1), 11) = "USB2+F00812" Then
                Output(2) = "Gemtrix GemmoSphere"
            ElseIf Strings.Left(Output(1), 8) = "HR4C1351" Then
                Output(2) = "Gemtrix GemmoSphere"
            ElseIf Strings.Left(Output(1), 8) = "HR4C1332" Then
                Output(2) = "Gemtrix GemmoSphere"
            Else
                Output(2) = "Unknown product"
            End If
            Output(3) = ""

            row = New ListViewItem(Output)
            ListView1.Items.Add(row)
        Next
        ' Preselecting the first row and focusing the list lets Button2 go ahead without a click.
        ListView1.Items.Item(0).Selected = True
        ListView1.Select()

    End Sub

    Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' The first column's text is the device index written by PopulateSpectrometers, converted
        ' back to an Integer here.
        Dim Number As Integer = ListView1.SelectedItems.Item(0).Text
        Full.InitializeSpectrometer(Number)
        Me.Cursor = Cursors.Default
        Me.Close()

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' Double-clicking a row acts exactly like pressing Button2.
        Button2.PerformClick()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
