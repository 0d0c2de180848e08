' Checks two grid draw filters through the IUIElementDrawFilter interface. Each test first asks a
' filter which draw phases it wants for an element. It then calls DrawElement for those phases and
' reads bitmap pixels to see what was painted. The first test also puts the row-border filter on a
' real grid and checks that the cell's own content still gets drawn.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class DrawFilterTests

    <Fact>
    Public Sub NoRowBorders_FiltersOnlyCells_AndDrawsTheRightBorderOverTheInflatedCell()
        Dim filter As IUIElementDrawFilter = New NoRowBorders_DrawFilter()
        ' A plain UIElement with no Graphics is enough to query phases; DrawPhase.None means the
        ' filter leaves non-cell elements to default drawing.
        Dim header As New UIElementDrawParams(New UIElement(New Rectangle(0, 0, 50, 10)), Nothing, Color.Empty)
        Assert.Equal(DrawPhase.None, filter.GetPhasesToFilter(header))

        Using bmp As New Bitmap(40, 40), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            ' The cell covers x 5 to 24 and y 10 to 19 (Right = 25, Bottom = 20), so x = 24 is its
            ' right edge column.
            Dim cell As New UIElementDrawParams(New CellUIElement(New Rectangle(5, 10, 20, 10)), g, Color.Black)
            Assert.Equal(DrawPhase.BeforeDrawBorders Or DrawPhase.AfterDrawElement, filter.GetPhasesToFilter(cell))
            ' Returning True here stops the default borders, and the pixel at (24, 15) staying
            ' white shows the filter drew nothing in this phase.
            Assert.True(filter.DrawElement(DrawPhase.BeforeDrawBorders, cell))
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(24, 15).ToArgb())
            ' After the element is drawn, the filter paints its own line in the params' colour, so
            ' black shows up where white was before.
            Assert.True(filter.DrawElement(DrawPhase.AfterDrawElement, cell))
            ' Right side only, one pixel above and below the cell so neighbouring rows' lines join.
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(24, 9).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), bmp.GetPixel(24, 20).ToArgb())
            ' The left edge (x = 5) and top edge (y = 10) stay white, so only the right side is
            ' drawn.
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(5, 15).ToArgb())
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(15, 10).ToArgb())
            ' False for a phase the filter did not ask for lets default drawing proceed.
            Assert.False(filter.DrawElement(DrawPhase.BeforeDrawFocus, cell))
        End Using

        ' On a grid, the cells' background and text are still drawn.
        Using f As New Form(), lGrid As New UltraGrid(), t As New DataTable()
            t.Columns.Add("Name")
            t.Rows.Add("WWWWWWWW")
            lGrid.SetBounds(0, 0, 200, 80)
            f.Controls.Add(lGrid)
            lGrid.DataSource = t
            lGrid.DrawFilter = filter
            f.Show()
            ' The grid paints through a child DataGridView, so that view is captured with
            ' DrawToBitmap instead of reading the screen.
            Dim lView As DataGridView = lGrid.Controls.OfType(Of DataGridView)().First()
            ' Lets the shown form lay out and paint before the capture.
            Application.DoEvents()
            Using bmp As New Bitmap(lView.Width, lView.Height)
                lView.DrawToBitmap(bmp, New Rectangle(Point.Empty, bmp.Size))
                ' Shrinking the first cell by 2 pixels on each side keeps any border out of the
                ' sample, leaving only background and text.
                Dim r As Rectangle = Rectangle.Inflate(lView.GetCellDisplayRectangle(0, 0, False), -2, -2)
                Dim lColours = From x In Enumerable.Range(r.Left, r.Width), y In Enumerable.Range(r.Top, r.Height) Select bmp.GetPixel(x, y).ToArgb() Distinct
                ' Text drawn on the background gives several shades, while an empty cell would
                ' give one or two colours.
                Assert.True(lColours.Count() > 2)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NoFocusRect_TakesOverTheFocusPhaseBeforeItIsDrawn()
        ' NoFocusRect asks only for BeforeDrawFocus and returns True, so the focus rectangle is
        ' never drawn.
        Dim filter As IUIElementDrawFilter = New NoFocusRect()
        Dim params As New UIElementDrawParams(New CellUIElement(New Rectangle(0, 0, 10, 10)), Nothing, Color.Empty)
        Assert.Equal(DrawPhase.BeforeDrawFocus, filter.GetPhasesToFilter(params))
        Assert.True(filter.DrawElement(DrawPhase.BeforeDrawFocus, params))
    End Sub

End Class
