''' <summary>
''' Two Infragistics draw filters change how elements paint: one hides the focus rectangle, the
''' other swaps grid cell borders for a single solid right-hand line. GetPhasesToFilter picks the
''' phases routed to DrawElement, where returning True skips the control's default drawing for that
''' phase.
''' </summary>
Public Class NoFocusRect
    Implements Infragistics.Win.IUIElementDrawFilter

    Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        ' Only BeforeDrawFocus is requested, so this always suppresses the focus rectangle.
        Return True
    End Function

    Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        Return Infragistics.Win.DrawPhase.BeforeDrawFocus
    End Function
End Class


Public Class NoRowBorders_DrawFilter
    Implements Infragistics.Win.IUIElementDrawFilter

    Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        Select Case drawPhase

            Case Infragistics.Win.DrawPhase.BeforeDrawBorders
                ' Returning True tells the grid this phase was handled, skipping its default
                ' border drawing.
                Return True


            Case Infragistics.Win.DrawPhase.AfterDrawElement
                ' DirectCast holds because this phase is requested only for CellUIElement.
                Dim cell As Infragistics.Win.UltraWinGrid.CellUIElement = DirectCast(drawParams.Element, Infragistics.Win.UltraWinGrid.CellUIElement)
                ' Inflating by 0,1 adds a pixel above and below, so a 20-pixel-high cell gets a
                ' 22-pixel line.
                drawParams.DrawBorders(Infragistics.Win.UIElementBorderStyle.Solid, Windows.Forms.Border3DSide.Right, Rectangle.Inflate((cell.Rect), 0, 1))
                Return True


        End Select

        ' Other phases fall through to default drawing.
        Return False

    End Function

    Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        Dim phase As Infragistics.Win.DrawPhase
        ' Non-cell elements keep the enum's zero default, so none of their phases are filtered.
        If TypeOf drawParams.Element Is Infragistics.Win.UltraWinGrid.CellUIElement Then
            phase = Infragistics.Win.DrawPhase.BeforeDrawBorders Or Infragistics.Win.DrawPhase.AfterDrawElement
        End If

        Return phase

    End Function

End Class
