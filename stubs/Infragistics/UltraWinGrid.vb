' Stand-in for the commercial Infragistics UltraGrid: it takes a DataTable as DataSource, keeps
' one row (values and Appearance) per table row and raises InitializeLayout; it draws nothing.
Namespace Win.UltraWinGrid
    Public Class UltraGrid
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly DisplayLayout As New UltraGridLayout
        Public Event InitializeLayout(sender As Object, e As InitializeLayoutEventArgs)
        Private source As DataTable

        Public Property DataSource As Object
            Get
                Return source
            End Get
            Set(value As Object)
                ' Only a DataTable works as the source here; Infragistics also binds DataSets,
                ' DataViews and other lists.
                source = value
                DisplayLayout.Rows.Clear()
                For Each row As DataRow In source.Rows
                    DisplayLayout.Rows.Add(New UltraGridRow With {.Values = row.ItemArray})
                Next
                RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs)
            End Set
        End Property

        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, unlike Infragistics, which holds back
        ''' layout work until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
    End Class

    Public Class UltraGridRow
        Public ReadOnly Appearance As New Appearance
        Friend Values As Object()
    End Class

    Public Class UltraGridLayout
        Public Appearance As New Appearance
        Public BorderStyle As UIElementBorderStyle
        Public CaptionVisible As DefaultableBoolean
        Public ReadOnly GroupByBox As New GroupByBox
        Public ReadOnly Override As New UltraGridOverride
        Public MaxColScrollRegions, MaxRowScrollRegions As Integer
        Public ScrollBounds As ScrollBounds
        Public ScrollStyle As ScrollStyle
        Public ViewStyleBand As ViewStyleBand
        Public AllowCardPrinting As AllowCardPrinting
        Public AutoFitStyle As AutoFitStyle
        Public ReadOnly Rows As New List(Of UltraGridRow)
    End Class

    Public Class GroupByBox
        Public Appearance, BandLabelAppearance, PromptAppearance As Appearance
        Public BorderStyle As UIElementBorderStyle
        Public Hidden As Boolean
    End Class

    Public Class UltraGridOverride
        Public ActiveCellAppearance, ActiveRowAppearance, CardAreaAppearance, CellAppearance,
            FixedRowAppearance, GroupByRowAppearance, RowAlternateAppearance, RowAppearance,
            TemplateAddRowAppearance As Appearance
        Public HeaderAppearance As New Appearance
        Public BorderStyleCell, BorderStyleRow As UIElementBorderStyle
        Public CellClickAction As CellClickAction
        Public CellPadding As Integer
        Public HeaderClickAction As HeaderClickAction
        Public HeaderStyle As HeaderStyle
        Public RowSelectors, WrapHeaderText, CellMultiLine As DefaultableBoolean
        Public RowSizing As RowSizing
    End Class

    ''' <summary>
    ''' Each enum here has a single member, where the Infragistics enums of the same names have
    ''' several.
    ''' </summary>
    Public Enum CellClickAction
        EditAndSelectText
    End Enum

    Public Enum HeaderClickAction
        SortMulti
    End Enum

    Public Enum ScrollBounds
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        Immediate
    End Enum

    Public Enum ViewStyleBand
        OutlookGroupBy
    End Enum

    Public Enum AllowCardPrinting
        RootBandOnly
    End Enum

    Public Enum AutoFitStyle
        ExtendLastColumn
    End Enum

    Public Enum RowSizing
        Sychronized
    End Enum
End Namespace
