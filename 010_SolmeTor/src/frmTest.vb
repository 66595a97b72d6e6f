''' <summary>
''' Shows three lists of preset coordinate rows beside a map page that is hosted in a WebBrowser
''' control and loaded from an HTML file. Clicking a list row copies that list's rows into a string
''' array. UpdateMapMarkers then drives the page through InvokeScript: it clears the markers,
''' centres and zooms on the chosen row, adds one marker per row and highlights the chosen one. The
''' form is set as ObjectForScripting, so page script can reach the public MarkerClicked and
''' MapLoaded methods.
''' </summary>
Public Class frmTest
    ''' <summary>
    ''' These fields have no declared type, so they are Objects. MapLoaded uses all three, and
    ''' UpdateMapMarkers reuses inizoom for every re-centre.
    ''' </summary>
    Dim iniLat = 37
    Dim iniLon = -121
    Dim inizoom = 6
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Application.Exit()
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim itmdevn As New ListViewItem
        ' Enforces a minimum size of 660 by 550 without shrinking a larger designer size.
        Me.Width = Math.Max(Me.Width, 660)
        Me.Height = Math.Max(Me.Height, 550)
        itmdevn = New ListViewItem
        ' In each row, Text is the event number and the two subitems are latitude and longitude.
        ' SubItems(0) is the item's own Text, so indexes 0 to 2 line up with DevArray's columns.
        itmdevn.Text = "1"
        itmdevn.SubItems.Add("38")
        itmdevn.SubItems.Add("-121")
        lstDev1.Items.Add(itmdevn)
        itmdevn = New ListViewItem
        itmdevn.Text = "2"
        itmdevn.SubItems.Add("37")
        itmdevn.SubItems.Add("-121")
        lstDev1.Items.Add(itmdevn)
        itmdevn = New ListViewItem
        itmdevn.Text = "3"
        itmdevn.SubItems.Add("36")
        itmdevn.SubItems.Add("-121")
        lstDev1.Items.Add(itmdevn)

        itmdevn = New ListViewItem
        itmdevn.Text = "1"
        itmdevn.SubItems.Add("37")
        itmdevn.SubItems.Add("-122")
        lstDev2.Items.Add(itmdevn)
        itmdevn = New ListViewItem
        itmdevn.Text = "2"
        itmdevn.SubItems.Add("37")
        itmdevn.SubItems.Add("-121")
        lstDev2.Items.Add(itmdevn)
        itmdevn = New ListViewItem
        itmdevn.Text = "3"
        itmdevn.SubItems.Add("37")
        itmdevn.SubItems.Add("-120")
        lstDev2.Items.Add(itmdevn)

        itmdevn = New ListViewItem
        itmdevn.Text = "1"
        itmdevn.SubItems.Add("38")
        itmdevn.SubItems.Add("-122")
        lstDev3.Items.Add(itmdevn)
        itmdevn = New ListViewItem
        itmdevn.Text = "2"
        itmdevn.SubItems.Add("37")
        itmdevn.SubItems.Add("-121")
        lstDev3.Items.Add(itmdevn)
        itmdevn = New ListViewItem
        itmdevn.Text = "3"
        itmdevn.SubItems.Add("36")
        itmdevn.SubItems.Add("-120")
        lstDev3.Items.Add(itmdevn)

        Me.WebBrowser1.ObjectForScripting = Me
        Dim html As String = ""
        Try
            ' A relative path resolves against the current working directory. If the read fails,
            ' html stays empty and the browser shows a blank page.
            html = My.Computer.FileSystem.ReadAllText("MapPage.html")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Me.WebBrowser1.DocumentText = html
    End Sub
    Private Sub lstDev_CLick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDev1.Click, lstDev2.Click, lstDev3.Click
        Dim lstCast As ListView
        lstCast = sender
        Dim DevCnt As Integer
        If lstCast.SelectedIndices.Count > 0 Then
            ' VB bounds are upper indexes, so this array has Count+1 rows and 4 columns. The extra
            ' row and column stay Nothing, and passing Count-1 stops the marker loop at the last
            ' real row.
            Dim DevArray(lstCast.Items.Count, 3) As String
            For DevCnt = 0 To lstCast.Items.Count - 1
                DevArray(DevCnt, 0) = lstCast.Items(DevCnt).SubItems(0).Text
                DevArray(DevCnt, 1) = lstCast.Items(DevCnt).SubItems(1).Text
                DevArray(DevCnt, 2) = lstCast.Items(DevCnt).SubItems(2).Text
            Next
            ' Only the first selected index is used.
            UpdateMapMarkers(DevArray, lstCast.Items.Count - 1, lstCast.SelectedIndices(0))
        End If
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        WebBrowser1.Document.InvokeScript("removeMarkers", New Object() {})
    End Sub

    Public Sub UpdateMapMarkers(ByRef array As String(,), ByVal cnt As Int32, ByVal index As Int32)
        Dim cntr As Int32
        Dim Lat As Double
        Dim Lon As Double
        Dim eid As String
        Dim desc As String
        ' Clicking row index 1 of lstDev2 centres the map on 37, -121 at zoom 6, then adds all
        ' three markers and highlights index 1.
        WebBrowser1.Document.InvokeScript("removeMarkers", New Object() {})
        Lat = Convert.ToDouble(array(index, 1))
        Lon = Convert.ToDouble(array(index, 2))
        WebBrowser1.Document.InvokeScript("setCenter", New Object() {Lat, Lon})
        WebBrowser1.Document.InvokeScript("setZoom", New Object() {inizoom})

        For cntr = 0 To cnt
            Lat = Convert.ToDouble(array(cntr, 1))
            Lon = Convert.ToDouble(array(cntr, 2))
            eid = "Event #" & array(cntr, 0)
            desc = "Event #" & array(cntr, 0) & ", Lat: " & array(cntr, 1) & ", Lon: " & array(cntr, 2)
            WebBrowser1.Document.InvokeScript("addMarker", New Object() {Lat, Lon, eid, desc})
        Next
        ' Marker indexes follow the order of the addMarker calls, which is the same as the row
        ' order.
        WebBrowser1.Document.InvokeScript("highlightMarker", New Object() {index})
    End Sub
    Public Sub MarkerClicked(ByVal index As Int32)
        WebBrowser1.Document.InvokeScript("highlightMarker", New Object() {index})
    End Sub
    ''' <summary>
    ''' Resets the view to the initial centre and zoom, independent of any list selection.
    ''' </summary>
    Public Sub MapLoaded()
        WebBrowser1.Document.InvokeScript("setCenter", New Object() {iniLat, iniLon})
        WebBrowser1.Document.InvokeScript("setZoom", New Object() {inizoom})
    End Sub
End Class
