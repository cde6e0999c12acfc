Imports System.Drawing
Imports BRIGHT_Framework.NControls.NBase.NModels
Imports BRIGHT_Framework.NWindows.NControls.NGridview
Imports Xunit

''' <summary>The grid view of 004 on a form of the display, with the user's clicks (ControlsTests).</summary>
<Collection("Windows")>
Public Class GridviewTests

    ''' <summary>A grid view of code and name, ordered by name.</summary>
    Private Shared Function mShowGridview(ByVal iRecords As IList) As Gridview
        ' 240 by 300 pixels leaves room for only a few rows, so the second test's 800 rows need
        ' paging.
        Dim lGridview As New Gridview With {.Bounds = New Rectangle(0, 0, 240, 300)}
        ' Widths are percentages of the grid; only the Name column has an order number, so rows
        ' are sorted by pDescription.
        lGridview.pColumns.Add(New NModels.Column With {.pHeaderTitle = "Code", .pRecordVisibleMember = "pCode", .pWidth = Unit.mPercentage(30)})
        lGridview.pColumns.Add(New NModels.Column With {.pHeaderTitle = "Name", .pRecordVisibleMember = "pDescription", .pWidth = Unit.mPercentage(70), .pRecordOrderBySerialno = 1})
        lGridview.pDataSource = iRecords
        ControlsTests.mShowForm(Of ControlsForm)(lGridview)
        ' The grid builds its rendered table as its only child; pumping until it exists avoids
        ' reading an empty grid.
        Assert.True(ControlsTests.mPumpUntil(Function() lGridview.Controls.Count = 1), "table")
        Return lGridview
    End Function

    Private Shared Function mVisible(ByVal iTable As NRender.Table) As String
        ' Visible content rows only, cells joined by spaces and rows by "|", so one string shows
        ' both order and filter.
        Return String.Join("|", iTable.pContentRows.Where(Function(r) r.pVisible).Select(Function(r) String.Join(" ", r.Select(Function(c) c.pText))))
    End Function

    <Fact>
    Public Sub Gridview_OrderedRowsFilterKeysAndClick_SelectRecords()
        FormsTests.mRunUi(Sub()
                              Dim lRecords As New List(Of ControlsRecord) From {New ControlsRecord(1, "1", "Pig"), New ControlsRecord(2, "2", "Cow"), New ControlsRecord(3, "3", "Piglet")}
                              Dim lGridview As Gridview = mShowGridview(lRecords)
                              Dim lTable = CType(lGridview.Controls(0), NRender.Table)
                              Dim lSelected As New List(Of String)
                              AddHandler lGridview.eSelected, Sub() lSelected.Add(CType(lGridview.pSelected, ControlsRecord).pDescription)
                              ' Sorted by name, Cow comes before Pig and Piglet whatever the list
                              ' order.
                              Assert.Equal("C2 Cow|C1 Pig|C3 Piglet", mVisible(lTable))
                              Assert.Equal("Code Name", String.Join(" ", lTable.pHeaderRows(0).Select(Function(c) c.pText)))

                              ' The filter keeps the rows that hold it; the best match is selected, without eSelected.
                              lGridview.pFilter = "pig"
                              ' "pig" matches "Pig" and "Piglet" but not "Cow", so the filter
                              ' ignores case.
                              Assert.True(ControlsTests.mPumpUntil(Function() mVisible(lTable) = "C1 Pig|C3 Piglet"), mVisible(lTable))
                              Assert.Equal("Pig", CType(lGridview.pSelected, ControlsRecord).pDescription)
                              ' Two mSelectNext from Pig end on Piglet, the last row the filter
                              ' leaves.
                              lGridview.mSelectNext()
                              lGridview.mSelectNext()
                              Assert.Equal("Piglet", CType(lGridview.pSelected, ControlsRecord).pDescription)
                              lGridview.pFilter = ""
                              Assert.True(ControlsTests.mPumpUntil(Function() mVisible(lTable) = "C2 Cow|C1 Pig|C3 Piglet"), mVisible(lTable))
                              ' With every row back, one step up from Piglet gives Pig.
                              lGridview.mSelectPrevious()
                              Assert.Equal("Pig", CType(lGridview.pSelected, ControlsRecord).pDescription)
                              ' None of the selections made in code raised eSelected.
                              Assert.Empty(lSelected)

                              ' A click at x 20 inside the first content row selects Cow and
                              ' raises eSelected.
                              ControlsTests.mClick(lTable.pContent, 20, lTable.pContentRows(0).pRectangle.Y + 5)
                              Assert.True(ControlsTests.mPumpUntil(Function() lSelected.Count = 1))
                              Assert.Equal("Cow", lSelected(0))
                              ' Beside the cells (the last 15 pixels) and on the header nothing is selected.
                              ControlsTests.mClick(lTable.pContent, lTable.pContent.Width - 5, lTable.pContentRows(1).pRectangle.Y + 5)
                              ControlsTests.mClick(lTable.pHeader, 20, 5)
                              ' Only this third click, on the row of Piglet, selects; the two
                              ' before add nothing to the list.
                              ControlsTests.mClick(lTable.pContent, 20, lTable.pContentRows(2).pRectangle.Y + 5)
                              Assert.True(ControlsTests.mPumpUntil(Function() lSelected.Count = 2))
                              Assert.Equal({"Cow", "Piglet"}, lSelected)

                              ' A new source with an empty item keeps the selected record; with no source the
                              ' table holds just the row of no record.
                              lGridview.pDataSource = New List(Of ControlsRecord) From {Nothing, lRecords(2)}
                              ' The new list holds Nothing and the already selected record; the
                              ' selection stays on that same instance.
                              Assert.Same(lRecords(2), lGridview.pSelected)
                              lGridview.pDataSource = Nothing
                              lGridview.pShowNone = True
                              ' With no source and pShowNone set, the table holds one row.
                              Assert.Equal(1, CType(lGridview.Controls(0), NRender.Table).pContentRows.Count)
                          End Sub)
    End Sub

    <Fact>
    Public Sub Gridview_RowsPastAPage_AreShownOnTheNextPage_UpShowsTheEndOfThePageBefore()
        FormsTests.mRunUi(Sub()
                              ' Rows of 40 pixels and a gap of 1: a page (32767 pixels) holds 799 of them.
                              Dim lRecords = Enumerable.Range(1, 800).Select(Function(i) New ControlsRecord(i, CStr(i), i.ToString("0000"))).ToList()
                              ' Trace: 799 rows take 799 × 41 = 32759 pixels, within the page; the
                              ' 800th would end at 32800, so it moves to page 1.
                              Dim lGridview As Gridview = mShowGridview(lRecords)
                              Dim lTable = CType(lGridview.Controls(0), NRender.Table)

                              ' With nothing selected, mSelectPrevious lands on the last record,
                              ' 0800, whose page 1 becomes current.
                              lGridview.mSelectPrevious()
                              Assert.Equal("0800", CType(lGridview.pSelected, ControlsRecord).pDescription)
                              Assert.Equal(1, lTable.pPageCurrent)
                              ' Pairs of page and Y for the last two rows: row 799 sits on page 0
                              ' at 798 × 41 = 32718, row 800 on page 1 at Y 0.
                              Assert.Equal({0, 32718, 1, 0}, lTable.pContentRows.Skip(798).SelectMany(Function(r) {r.pPage, r.pRectangle.Y}))
                              ' A click hits the row of the page shown, not the one at that height on page 0.
                              Dim lClicked As String = Nothing
                              AddHandler lGridview.eSelected, Sub() lClicked = CType(lGridview.pSelected, ControlsRecord).pDescription
                              ' y 5 on page 1 lies in row 800, so the click selects 0800 although
                              ' page 0 has row 1 at that height.
                              ControlsTests.mClick(lTable.pContent, 20, 5)
                              Assert.True(ControlsTests.mPumpUntil(Function() lClicked IsNot Nothing))
                              Assert.Equal("0800", lClicked)
                              ' Up at the top of a page shows the end of the page before.
                              ControlsTests.mClick(lTable.Controls.Find("TableFooterUp", True)(0))
                              Assert.True(ControlsTests.mPumpUntil(Function() lTable.pPageCurrent = 0))
                              Dim lPanel As Windows.Forms.Panel = lTable.pContent.Parent
                              ' AutoScrollPosition.Y is negative when scrolled; adding it gives
                              ' the row's bottom in panel coordinates, which must fall inside the
                              ' visible panel.
                              Assert.InRange(lTable.pContentRows(798).pRectangle.Bottom + lPanel.AutoScrollPosition.Y, 0, lPanel.Height)
                              lGridview.pSelected = lRecords(0)
                              ' Selecting the first record switches back to its page at once,
                              ' without pumping.
                              Assert.Equal(0, lTable.pPageCurrent)
                          End Sub)
    End Sub

End Class
