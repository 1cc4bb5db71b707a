' Supplies a control designer that keeps the base selection rules but clears all four edge-resize
' flags, so a control using it cannot be resized by dragging its edges in the designer.
Imports System.Windows.Forms.Design

Public Class MyDesigner : Inherits ControlDesigner

    Public Overrides ReadOnly Property SelectionRules() As SelectionRules
        Get
            'Get the autocreated selection rules
            Dim rules As SelectionRules = MyBase.SelectionRules

            Return rules And Not (SelectionRules.TopSizeable Or _
                                          SelectionRules.BottomSizeable Or _
                                          SelectionRules.LeftSizeable Or _
                                          SelectionRules.RightSizeable)

        End Get
    End Property
End Class
