Imports braroTo.Windows.Forms

<Collection("Windows")>
Public Class TrafficPickerTests
    Private Shared Function Box(ByVal Picker As System.Windows.Forms.Control) As System.Windows.Forms.NumericUpDown
        Return Picker.Controls.OfType(Of System.Windows.Forms.NumericUpDown)().Single()
    End Function

    ''' <summary>
    ''' The size picker keeps bytes and shows them in the picked unit (rounded down); a number
    ''' typed in a unit is stored in bytes, clamped to MaxValue. The speed picker keeps bits per
    ''' second and shows byte units divided by 8.
    ''' </summary>
    <Fact>
    Public Sub ValuesAreKeptInTheBaseUnitAndShownInThePickedOne()
        Using Size As New TrafficSizePicker(), Speed As New TrafficSpeedPicker()
            Size.Value = 1536
            Size.CB_SelectedIndex = TrafficSizePicker.TrafficTypeValue.KB
            Assert.Equal(1D, Box(Size).Value)
            Assert.Equal(1536L, Size.Value)
            Size.CB_SelectedIndex = TrafficSizePicker.TrafficTypeValue.GB
            Box(Size).Value = 20
            Assert.Equal(9999999999L, Size.Value)
            Assert.Equal(9D, Box(Size).Value)

            Speed.Value = 16384
            Assert.Equal(2048D, Box(Speed).Value)
            Speed.CB_SelectedIndex = TrafficSpeedPicker.TrafficValueType.KB_Sec
            Assert.Equal(2D, Box(Speed).Value)
            Box(Speed).Value = 3
            Assert.Equal(24576L, Speed.Value)
        End Using
    End Sub
End Class
