Imports System.ComponentModel
Imports Xunit

''' <summary>
''' What the stand-in replacements compute: the ruler's scale and the grid filter's rows.
''' </summary>
Public Class StubsTests

    Private Function fnIsMark(ByVal bmpRuler As Bitmap, ByVal intX As Integer, ByVal intY As Integer) As Boolean
        Return bmpRuler.GetPixel(intX, intY).GetBrightness() < 0.5
    End Function

    ''' <summary>
    ''' At 96 pixels to the inch a centimetre is 37.8 pixels: a full-depth mark at 38, the short
    ''' middle mark at 19; in inches the full mark moves to 96 and 38 is a short division mark.
    ''' </summary>
    <Fact>
    Public Sub Ruler_DrawsItsScaleInTheUnitsSet()
        Using rulTop As New Lyquidity.UtilityLibrary.Controls.RulerControl With {
                .Size = New Size(200, 20), .ActualSize = False, .ForeColor = Color.Black, .BackColor = Color.White,
                .ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.smCentimetres},
              bmpRuler As New Bitmap(200, 20)
            rulTop.DrawToBitmap(bmpRuler, New Rectangle(0, 0, 200, 20))
            Assert.True(fnIsMark(bmpRuler, 38, 1))
            Assert.False(fnIsMark(bmpRuler, 19, 1))
            Assert.True(fnIsMark(bmpRuler, 19, 18))

            rulTop.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.Inch
            rulTop.DrawToBitmap(bmpRuler, New Rectangle(0, 0, 200, 20))
            Assert.True(fnIsMark(bmpRuler, 96, 1))
            Assert.False(fnIsMark(bmpRuler, 38, 1))
            Assert.True(fnIsMark(bmpRuler, 38, 18))
        End Using
    End Sub

    ''' <summary>
    ''' A row stays visible while each column's cell contains that column's typed text, case ignored.
    ''' </summary>
    <Fact>
    Public Sub FilterExtender_ShowsOnlyRowsMatchingEveryColumnText()
        Using dgvFruit As New DataGridView With {.AllowUserToAddRows = False}
            dgvFruit.Columns.Add("Name", "Name")
            dgvFruit.Columns.Add("Colour", "Colour")
            dgvFruit.Rows.Add("Apple", "Red")
            dgvFruit.Rows.Add("apricot", "Green")
            dgvFruit.Rows.Add("Banana", "Yellow")
            Dim dgfFilter As New GridViewExtensions.DataGridFilterExtender(New Container) With {.DataGridView = dgvFruit}
            Dim arrBoxes() As TextBox = dgvFruit.Controls.OfType(Of TextBox)().ToArray()

            arrBoxes(0).Text = "AP"
            Assert.Equal({True, True, False}, dgvFruit.Rows.Cast(Of DataGridViewRow).Select(Function(dgrRow) dgrRow.Visible).ToArray())
            arrBoxes(1).Text = "ED"
            Assert.Equal({True, False, False}, dgvFruit.Rows.Cast(Of DataGridViewRow).Select(Function(dgrRow) dgrRow.Visible).ToArray())
        End Using
    End Sub
End Class
