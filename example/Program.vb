''' <summary>
''' A frmMasterWorkForm holding a ListViewEx whose column clicks sort through ssControls.SortListView.
''' </summary>
Public Class Program

    ''' <summary>
    ''' Header of the last sorted column, kept between clicks; SortListView updates it, so a repeat
    ''' click on the same column reverses the order and a click on another column clears the old
    ''' header's marker.
    ''' </summary>
    Private Shared mchLastSorted As ColumnHeader

    Public Shared Sub Main()
        Console.WriteLine("Week of 15 Dec 2026: " & ssDatesAndTimes.ssWeekNo(New Date(2026, 12, 15)))
        Console.WriteLine("Sentence case: " & ssStrings.ssSentenceCase("THE QUICK BROWN FOX", False))

        Dim frm As New frmMasterWorkForm With {
            .FormCaption = "FenbeNix.Net example",
            .FormComment = "Click a column header to sort; OK closes.",
            .TopBitsVisible = True,
            .TopBitsHeight = 44,
            .OKButtonVisible = True}
        Dim lv As New ListViewEx With {.View = View.Details, .FullRowSelect = True, .Location = New Drawing.Point(20, 60), .Size = New Drawing.Size(400, 150)}
        lv.Columns.Add("Fruit", 150)
        lv.Columns.Add("Colour", 150)
        lv.Items.Add("Pear").SubItems.Add("Green")
        lv.Items.Add("Apple").SubItems.Add("Red")
        lv.Items.Add("Fig").SubItems.Add("Purple")
        lv.Items.Add("Banana").SubItems.Add("Yellow")
        ' Each click passes the shared mchLastSorted, so the sort state outlives every handler
        ' call.
        AddHandler lv.ColumnClick, Sub(sender, e) ssControls.SortListView(lv, e.Column, lv.Columns(e.Column), mchLastSorted)
        frm.Controls.Add(lv)
        ' Runs the message loop until the form closes.
        Application.Run(frm)
    End Sub

End Class
