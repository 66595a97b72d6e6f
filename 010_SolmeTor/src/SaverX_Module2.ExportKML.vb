' Writes the GPS summary of one event set to a KML file, with one map marker per event.
' ExportGPS_KML and ExportGPS_KML_0 read the rows through DB.ReadEventGPSSummary and write fixed
' styles. They then loop over event classes, narrowing one shared DataView with RowFilter and
' Sort, and hand each row to KML_PlaceMarker, which writes a complete Placemark into the open
' writer. Each exported class gets an optional top-ten folder ranked by its peak measure, then an
' events folder in time order. The last event written also sets the view in the closing logo
' folder, so that part must come after the class loop.
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Globalization
Partial Module SaverX_Module2

#Region "KML Export"

    ''' <summary>
    ''' Builds the whole file in one forward-only pass, so the order of the calls is the order of
    ''' the file, and each WriteStartElement must be matched by a WriteEndElement at the right
    ''' depth. The Events_ flags pick classes 1 to 3. showAll exports those three whatever the flags
    ''' say and adds class 0. The VGain values only reach KML_PlaceMarker, where they scale marker
    ''' heights.
    ''' </summary>
    Public Sub ExportGPS_KML(ByVal FName As String, ByVal EvMID As Integer, ByVal DB As SaverXDataReader.SaverXEventReaderClass, _
                             ByVal SideAngle As Single, ByVal VerticalAngle As Single, ByVal TrailRange As Single, ByVal TopTen As Boolean, _
                             ByVal Events_Vib As Boolean, ByVal Events_Shock As Boolean, ByVal Events_Drop As Boolean, _
                             ByVal VGain_Vib As Integer, ByVal VGain_Shock As Integer, ByVal VGain_Drop As Integer, Optional ByVal showAll As Boolean = False)


        If File.Exists(FName) Then File.Delete(FName)
        '
        Dim GPSTable As DataTable
        Dim R As DataRowView
        Dim i As Integer
        Dim Ev As Boolean
        Dim ThisLat As Single
        Dim ThisLon As Single
        Dim ThisAngle As Single
        '
        GPSTable = New DataTable
        ' The empty DataTable made just above is replaced by the one this call returns. D is the
        ' only view over it, and every class pass below reuses D by overwriting its RowFilter and
        ' Sort.
        GPSTable = DB.ReadEventGPSSummary(EvMID)
        Dim D As New DataView(GPSTable)

        ' Indented output with two-space steps and double-quoted attributes keeps the file
        ' readable by eye; it does not change what a KML reader parses.
        Dim XW As XmlTextWriter = New XmlTextWriter(FName, System.Text.Encoding.UTF8)
        XW.Formatting = System.Xml.Formatting.Indented
        XW.Indentation = 2
        XW.QuoteChar = Chr(34)

        XW.WriteStartDocument()

        XW.WriteComment("SolmeTor GPS Export - Google Earth KML File")
        XW.WriteComment("By Pat Sample")
        ' CStr(Now) follows the current culture, so the stamp's format depends on the exporting
        ' machine; it is only an XML comment.
        XW.WriteComment("Created: " + CStr(Now))

        ' The root element carries the KML 2.1 namespace, and every other element is written
        ' inside it.
        XW.WriteStartElement("kml", "http://earth.google.com/kml/2.1")
        XW.WriteStartElement("Document")

        ' The document is named after the file without its folder, e.g. a path ending in trip.kml
        ' gives trip.kml.
        XW.WriteElementString("name", Path.GetFileName(FName))

        XW.WriteComment("Style Definitions - Begin")

        ' The style ids must match the styleUrl values that KML_PlaceMarker sets: SolmeTor1 for
        ' class 1, 2 for class 2, 3 for class 3. KML colours are aabbggrr, so ffff0000 is opaque
        ' blue.
        XW.WriteStartElement("Style")
        XW.WriteAttributeString("id", "SolmeTor1")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ffff0000")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ffff0000")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()
        '
        XW.WriteStartElement("Style")
        ' ff0000ff read as aabbggrr is opaque red, used for class 2.
        XW.WriteAttributeString("id", "SolmeTor2")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ff0000ff")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ff0000ff")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()
        '
        XW.WriteStartElement("Style")
        ' ff00ffff read as aabbggrr is opaque yellow, used for class 3.
        XW.WriteAttributeString("id", "SolmeTor3")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ff00ffff")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ff00ffff")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()
        '
        XW.WriteStartElement("Style")
        ' SolmeTor0 repeats the red of SolmeTor2.
        XW.WriteAttributeString("id", "SolmeTor0")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ff0000ff")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ff0000ff")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()

        XW.WriteComment("Style Definitions - End")

        Ev = False
        Dim Desc As String = ""

        ' Classes are visited in the order 0, 1, 2, 3, so the folders appear as General, Shock,
        ' Vibration, Drop, each only when enabled and non-empty. Ev is reset on every pass, so a
        ' class whose flag is off writes nothing even though D still holds the previous pass's
        ' filter.
        For Cls As Integer = 0 To 3

            Ev = False
            Select Case Cls
                Case 1

                    If Events_Shock Or showAll Then

                        ' Each enabled class sets both the filter and a descending sort on its
                        ' peak column: QHLevel_A for shock, QHLevel_RMS for vibration, QHLevel_DH
                        ' for drop. This puts the largest events first for the top-ten folder.
                        D.RowFilter = "EventClassificationID=1"
                        D.Sort = "QHLevel_A DESC"
                        Desc = "Shock - "
                        Ev = True
                    End If

                Case 2

                    If Events_Vib Or showAll Then

                        D.RowFilter = "EventClassificationID=2"
                        D.Sort = "QHLevel_RMS DESC"
                        Desc = "Vibration - "
                        Ev = True
                    End If

                Case 3

                    If Events_Drop Or showAll Then

                        D.RowFilter = "EventClassificationID=3"
                        D.Sort = "QHLevel_DH DESC"
                        Desc = "Drop - "
                        Ev = True
                    End If

                Case 0

                    ' Class 0 has no flag of its own; only showAll exports it, ranked by
                    ' QHLevel_A.
                    If showAll Then

                        D.RowFilter = "EventClassificationID=0"
                        D.Sort = "QHLevel_A DESC"
                        Desc = "General - "
                        Ev = True

                    End If


            End Select


            '
            If Ev Then
                ' An enabled class with no matching rows writes no folder at all, not even an
                ' empty one.
                If D.Count > 0 Then

                    'Top Ten
                    If TopTen = True And Cls > 0 Then

                        XW.WriteStartElement("Folder")
                        XW.WriteElementString("name", Desc + "Top Ten")
                        XW.WriteElementString("open", "0")
                        ' i counts markers already written, and the rank passed is i + 1, so ranks
                        ' run 1 to 10 and the loop stops after the tenth. With 4 rows, ranks 1 to
                        ' 4 are written and the loop ends on its own.
                        i = 0
                        For Each R In D
                            KML_PlaceMarker(XW, R, True, i + 1, VerticalAngle, SideAngle, _
                                            TrailRange, VGain_Vib, VGain_Shock, VGain_Drop)
                            i = i + 1
                            If i >= 10 Then Exit For
                        Next
                        XW.WriteEndElement()

                    End If

                    'Events
                    D.Sort = "EventTime ASC"
                    ' The new sort keeps the class filter, so this folder lists every row of the
                    ' class, oldest first, including those already in the top ten.
                    XW.WriteStartElement("Folder")
                    XW.WriteElementString("name", Desc + "Events")
                    XW.WriteElementString("open", "0")
                    For Each R In D
                        KML_PlaceMarker(XW, R, False, 0, VerticalAngle, SideAngle, TrailRange, VGain_Vib, VGain_Shock, VGain_Drop)
                        ' These are overwritten on every row, so after the loop they hold the
                        ' latest event of the last class that had rows, and the closing LookAt
                        ' uses them. If no class wrote any events, they keep their default of 0.
                        ThisLat = CType(R.Item("Lat"), Single)
                        ThisLon = CType(R.Item("Lon"), Single)
                        ThisAngle = CType(R.Item("Heading"), Single)
                    Next
                    XW.WriteEndElement()

                End If


            End If


        Next

        XW.WriteComment("Main Folder - Start")

        ' The main folder holds the data-source description and a logo overlay; the closing LookAt
        ' is written inside the ScreenOverlay element, not directly under this folder.
        XW.WriteStartElement("Folder")

        XW.WriteElementString("name", "SolmeTor")
        XW.WriteStartElement("description")
        ' CDATA lets the <br> tags reach the description balloon unescaped; DB.DBName is appended
        ' as it is.
        XW.WriteCData("Export to Google Earth<br>By Pat Sample<br><br>Datasource:<br>" + DB.DBName)
        XW.WriteEndElement()
        XW.WriteElementString("open", "0")

        XW.WriteStartElement("ScreenOverlay")
        XW.WriteAttributeString("ID", "LogoIcon1")
        XW.WriteElementString("name", "Field-to-Lab")
        XW.WriteStartElement("description")
        XW.WriteCData("Export to Google Earth<br>By Pat Sample")
        XW.WriteEndElement()
        XW.WriteElementString("visibility", "1")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/LogoIcon.png") ' (LogoIcon)
        XW.WriteEndElement()
        ' overlayXY and screenXY both at fraction (0,1) pin the image's top-left corner to the
        ' screen's top-left corner. A size of 0 by 0 pixels keeps the image at its own size.
        XW.WriteStartElement("overlayXY")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "1")
        XW.WriteAttributeString("xunits", "fraction")
        XW.WriteAttributeString("yunits", "fraction")
        XW.WriteEndElement()
        XW.WriteStartElement("screenXY")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "1")
        XW.WriteAttributeString("xunits", "fraction")
        XW.WriteAttributeString("yunits", "fraction")
        XW.WriteEndElement()
        XW.WriteStartElement("size")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "0")
        XW.WriteAttributeString("xunits", "pixels")
        XW.WriteAttributeString("yunits", "pixels")
        XW.WriteEndElement()

        XW.WriteStartElement("LookAt")
        ' Numbers go out with InvariantCulture, so the decimal separator is a dot whatever the
        ' machine's locale; KML values must use a dot.
        XW.WriteElementString("longitude", ThisLon.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("latitude", ThisLat.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("range", TrailRange.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("tilt", VerticalAngle.ToString(CultureInfo.InvariantCulture))
        ' The heading is the last event's heading plus SideAngle with no wrap, e.g. 350 + 20 is
        ' written as 370.
        XW.WriteElementString("heading", (ThisAngle + SideAngle).ToString(CultureInfo.InvariantCulture))
        XW.WriteEndElement()

        ' These two calls close ScreenOverlay and then the main folder; the two after the comment
        ' close Document and kml.
        XW.WriteEndElement()
        XW.WriteEndElement()
        XW.WriteComment("Main Folder - End")


        XW.WriteEndElement()
        XW.WriteEndElement()


        ' WriteEndDocument closes any element still open, and Close flushes the output and
        ' releases the file.
        XW.WriteEndDocument()

        XW.Close()


    End Sub

    ''' <summary>
    ''' Same output as ExportGPS_KML with showAll off, except that it has no class 0 pass and no
    ''' SolmeTor0 style. Here the top-ten folder is written for every exported class.
    ''' </summary>
    Public Sub ExportGPS_KML_0(ByVal FName As String, ByVal EvMID As Integer, ByVal DB As SaverXDataReader.SaverXEventReaderClass, _
                             ByVal SideAngle As Single, ByVal VerticalAngle As Single, ByVal TrailRange As Single, ByVal TopTen As Boolean, _
                             ByVal Events_Vib As Boolean, ByVal Events_Shock As Boolean, ByVal Events_Drop As Boolean, _
                             ByVal VGain_Vib As Integer, ByVal VGain_Shock As Integer, ByVal VGain_Drop As Integer)


        If File.Exists(FName) Then File.Delete(FName)
        '
        Dim GPSTable As DataTable
        Dim R As DataRowView
        Dim i As Integer
        Dim Ev As Boolean
        Dim ThisLat As Single
        Dim ThisLon As Single
        Dim ThisAngle As Single
        '
        GPSTable = New DataTable
        ' As in ExportGPS_KML, the single DataView D is reused by every class pass, with RowFilter
        ' and Sort overwritten each time.
        GPSTable = DB.ReadEventGPSSummary(EvMID)
        Dim D As New DataView(GPSTable)

        Dim XW As XmlTextWriter = New XmlTextWriter(FName, System.Text.Encoding.UTF8)
        XW.Formatting = System.Xml.Formatting.Indented
        XW.Indentation = 2
        XW.QuoteChar = Chr(34)

        XW.WriteStartDocument()

        XW.WriteComment("SolmeTor GPS Export - Google Earth KML File")
        XW.WriteComment("By Pat Sample")
        XW.WriteComment("Created: " + CStr(Now))

        XW.WriteStartElement("kml", "http://earth.google.com/kml/2.1")
        XW.WriteStartElement("Document")

        XW.WriteElementString("name", Path.GetFileName(FName))

        XW.WriteComment("Style Definitions - Begin")

        ' Only SolmeTor1 to SolmeTor3 are written here, one for each class this method can export.
        XW.WriteStartElement("Style")
        XW.WriteAttributeString("id", "SolmeTor1")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ffff0000")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ffff0000")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()
        '
        XW.WriteStartElement("Style")
        XW.WriteAttributeString("id", "SolmeTor2")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ff0000ff")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ff0000ff")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()
        '
        XW.WriteStartElement("Style")
        XW.WriteAttributeString("id", "SolmeTor3")
        XW.WriteStartElement("IconStyle")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/BarIcon.png") ' (BarIcon)
        XW.WriteElementString("x", "0")
        XW.WriteElementString("y", "0")
        XW.WriteElementString("w", "32")
        XW.WriteElementString("h", "32")
        XW.WriteEndElement()
        XW.WriteElementString("color", "ff00ffff")
        XW.WriteEndElement()
        XW.WriteStartElement("LineStyle")
        XW.WriteElementString("color", "ff00ffff")
        XW.WriteElementString("width", "4")
        XW.WriteEndElement()
        XW.WriteStartElement("LabelStyle")
        XW.WriteElementString("scale", "0.5")
        XW.WriteEndElement()
        XW.WriteEndElement()

        XW.WriteComment("Style Definitions - End")

        Ev = False
        Dim Desc As String = ""

        ' Only the three flags decide which classes are exported, visited in the order Shock,
        ' Vibration, Drop.
        For Cls As Integer = 1 To 3

            Ev = False
            Select Case Cls
                Case 1

                    If Events_Shock Then

                        D.RowFilter = "EventClassificationID=1"
                        D.Sort = "QHLevel_A DESC"
                        Desc = "Shock - "
                        Ev = True
                    End If

                Case 2

                    If Events_Vib Then

                        D.RowFilter = "EventClassificationID=2"
                        D.Sort = "QHLevel_RMS DESC"
                        Desc = "Vibration - "
                        Ev = True
                    End If

                Case 3

                    If Events_Drop Then

                        D.RowFilter = "EventClassificationID=3"
                        D.Sort = "QHLevel_DH DESC"
                        Desc = "Drop - "
                        Ev = True
                    End If

            End Select


            '
            If Ev Then
                ' A selected class with no rows writes no folders.
                If D.Count > 0 Then

                    'Top Ten
                    If TopTen = True Then

                        XW.WriteStartElement("Folder")
                        XW.WriteElementString("name", Desc + "Top Ten")
                        XW.WriteElementString("open", "0")
                        ' Ranks run 1 to 10 in descending order of the class's peak column. This
                        ' must happen before the sort below switches D to time order.
                        i = 0
                        For Each R In D
                            KML_PlaceMarker(XW, R, True, i + 1, VerticalAngle, SideAngle, TrailRange, VGain_Vib, VGain_Shock, VGain_Drop)
                            i = i + 1
                            If i >= 10 Then Exit For
                        Next
                        XW.WriteEndElement()

                    End If

                    'Events
                    D.Sort = "EventTime ASC"
                    ' The events folder holds every row of the class in EventTime order.
                    XW.WriteStartElement("Folder")
                    XW.WriteElementString("name", Desc + "Events")
                    XW.WriteElementString("open", "0")
                    For Each R In D
                        KML_PlaceMarker(XW, R, False, 0, VerticalAngle, SideAngle, TrailRange, VGain_Vib, VGain_Shock, VGain_Drop)
                        ' As above, the last row of the last exported class sets the closing view;
                        ' with no rows exported, the view stays at latitude 0, longitude 0.
                        ThisLat = CType(R.Item("Lat"), Single)
                        ThisLon = CType(R.Item("Lon"), Single)
                        ThisAngle = CType(R.Item("Heading"), Single)
                    Next
                    XW.WriteEndElement()

                End If


            End If


        Next

        XW.WriteComment("Main Folder - Start")

        XW.WriteStartElement("Folder")

        XW.WriteElementString("name", "SolmeTor")
        XW.WriteStartElement("description")
        XW.WriteCData("Export to Google Earth<br>By Pat Sample<br><br>Datasource:<br>" + DB.DBName)
        XW.WriteEndElement()
        XW.WriteElementString("open", "0")

        XW.WriteStartElement("ScreenOverlay")
        XW.WriteAttributeString("ID", "LogoIcon1")
        XW.WriteElementString("name", "Field-to-Lab")
        XW.WriteStartElement("description")
        XW.WriteCData("Export to Google Earth<br>By Pat Sample")
        XW.WriteEndElement()
        XW.WriteElementString("visibility", "1")
        XW.WriteStartElement("Icon")
        XW.WriteElementString("href", "http://www.kml-icons.example/SolmeTor_KML/LogoIcon.png") 'LogoIcon
        XW.WriteEndElement()
        XW.WriteStartElement("overlayXY")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "1")
        XW.WriteAttributeString("xunits", "fraction")
        XW.WriteAttributeString("yunits", "fraction")
        XW.WriteEndElement()
        XW.WriteStartElement("screenXY")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "1")
        XW.WriteAttributeString("xunits", "fraction")
        XW.WriteAttributeString("yunits", "fraction")
        XW.WriteEndElement()
        XW.WriteStartElement("size")
        XW.WriteAttributeString("x", "0")
        XW.WriteAttributeString("y", "0")
        XW.WriteAttributeString("xunits", "pixels")
        XW.WriteAttributeString("yunits", "pixels")
        XW.WriteEndElement()

        XW.WriteStartElement("LookAt")
        XW.WriteElementString("longitude", ThisLon.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("latitude", ThisLat.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("range", TrailRange.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("tilt", VerticalAngle.ToString(CultureInfo.InvariantCulture))
        ' The heading sum is not wrapped, e.g. a heading of 300 plus a SideAngle of 90 writes 390.
        XW.WriteElementString("heading", (ThisAngle + SideAngle).ToString(CultureInfo.InvariantCulture))
        XW.WriteEndElement()

        XW.WriteEndElement()
        XW.WriteEndElement()
        XW.WriteComment("Main Folder - End")


        XW.WriteEndElement()
        XW.WriteEndElement()


        ' Closes anything still open, then the file is flushed and released.
        XW.WriteEndDocument()

        XW.Close()


    End Sub


    ''' <summary>
    ''' Writes one complete Placemark for a row from ReadEventGPSSummary. It holds a description
    ''' balloon (trigger, local time, speed, temperature, humidity), a class-specific reading and
    ''' style, and a point raised above the ground by the scaled reading. The caller must have a
    ''' Folder open. The method opens and closes its own Placemark, so the caller's nesting is
    ''' unchanged. TopTen switches the marker name from the reading to the rank.
    ''' </summary>
    Private Sub KML_PlaceMarker(ByRef XW As XmlTextWriter, ByVal R As DataRowView, ByVal TopTen As Boolean, _
                                ByVal Rank As Integer, ByVal VerticalAngle As Single, _
                                ByVal SideAngle As Single, ByVal TrailRange As Single, _
                              ByVal VGain_Vib As Integer, ByVal VGain_Shock As Integer, ByVal VGain_Drop As Integer)
        Dim ET As Date
        Dim EW As String
        Dim Desc As String
        Dim ZC As String = ""
        Dim Name As String
        Dim ELev As Single
        Dim Coordinates As String
        Dim EVID As Integer
        Dim Temp As Single

        'Coordinates
        Dim Elevation As Single
        Dim S1 As String = ""
        Dim S2 As String = ""
        Dim Tmp As String = ""
        Dim SType As String = ""
        Desc = ""
        S1 = ""
        S2 = ""
        Tmp = ""
        SType = ""

        XW.WriteStartElement("Placemark")

        EVID = R.Item("EventID")
        ' TriggerMethodID 0 gives "Signal " and 1 gives "Timer ". Any other value leaves the label
        ' empty, so the header shows only the trigger number.
        Select Case CType(R.Item("TriggerMethodID"), Integer)

            Case 0
                Desc = "Signal "

            Case 1

                Desc = "Timer "

        End Select

        'Temperature
        Temp = CType(R.Item("Temperature"), Single)
        ' A temperature of 1000 or more is shown as "--"; anything lower is passed through
        ' U.TempConv_Out and shown with two decimals.
        If (Temp >= 1000) Then
            Tmp = "--"
        Else
            Temp = U.TempConv_Out(Temp)
            Tmp = Temp.ToString("f2")
        End If

        'DateTime
        ET = CType(R.Item("EventTime"), Date)
        ' Both the zone name, which is the standard-time name, and ToLocalTime depend on the
        ' exporting machine's time zone, not on where the event took place.
        ZC = TimeZone.CurrentTimeZone.StandardName

        ' & turns TriggerNumber into text, e.g. method 1 with trigger 7 gives "<b>Timer
        ' 7</b><br>".
        Desc = "<b>" + Desc & R.Item("TriggerNumber") & "</b><br>"
        Desc = Desc + CStr(ET.ToLocalTime) + "<br>" + ZC + "<br>"

        'Speed
        Desc = Desc + Format(R.Item("Speed") * U.Units(8).Constant, "f0") + " " + U.Units(8).Label + "<br>"

        'Temp & RH
        Desc = Desc + Tmp + U.Units(6).Label + "<br>"
        ' Humidity is shown unscaled with one decimal. On the lines above, speed is multiplied by
        ' U.Units(8).Constant and rounded to a whole number, and temperature takes the label of
        ' U.Units(6) with no space.
        Desc = Desc + Format(R.Item("RH"), "f1") + " " + U.Units(7).Label

        ' Each class picks its displayed reading, style and height. Class 0, or any other id,
        ' leaves S1, S2 and SType empty and Elevation at 0, so such a marker has an empty name and
        ' sits on the ground.
        Select Case CType(R.Item("EventClassificationID"), Integer)

            Case 0

            Case 1 'Shock
                S1 = Format(R.Item("QHLevel_A") * U.Units(0).Constant, "f2") + " " + U.Units(0).Label
                S2 = "<br>" + Format(R.Item("QHLevel_V") * U.Units(1).Constant, "f2") + " " + U.Units(1).Label
                ' Height is the reading times U.Units(0).Constant times VGain_Shock, e.g.
                ' QHLevel_A 3.5 with a constant of 1 and a gain of 100 gives 350. Shock is the
                ' only class that adds a second line, from QHLevel_V.
                Elevation = CType(R.Item("QHLevel_A") * U.Units(0).Constant * VGain_Shock, Single)
                SType = "#SolmeTor1"
            Case 2
                S1 = Format(R.Item("QHLevel_RMS") * U.Units(0).Constant, "f3") + " " + U.Units(0).Label + " RMS"
                S2 = ""
                ' Vibration is shown with three decimals and marked RMS, and its height uses
                ' VGain_Vib.
                Elevation = CType(R.Item("QHLevel_RMS") * U.Units(0).Constant * VGain_Vib, Single)
                SType = "#SolmeTor2"

            Case 3
                S1 = Format(R.Item("QHLevel_DH") * U.Units(2).Constant, "f1") + " " + U.Units(2).Label
                S2 = ""
                ' Drop uses the constant and label of U.Units(2), shows one decimal, and its
                ' height uses VGain_Drop.
                Elevation = CType(R.Item("QHLevel_DH") * U.Units(2).Constant * VGain_Drop, Single)
                SType = "#SolmeTor3"


        End Select

        ' Top-ten markers are named "Event Rank: 1" to "Event Rank: 10"; in the events folder the
        ' name is the formatted reading S1.
        If TopTen Then
            Name = "Event Rank: " + CStr(Rank)
        Else
            Name = S1
        End If
        XW.WriteElementString("name", Name)
        XW.WriteStartElement("description")
        ' The balloon text is the header lines, then S1, then S2 on its own line when S2 is set.
        XW.WriteCData(Desc + "<br>" + S1 + S2)
        XW.WriteEndElement()
        XW.WriteElementString("visibility", "1")
        XW.WriteElementString("styleUrl", SType)
        XW.WriteStartElement("Point")
        ' Extrude with relativeToGround draws a line from the ground up to the point, so the
        ' scaled reading shows as a bar whose height is that many metres above the terrain.
        XW.WriteElementString("extrude", "1")
        XW.WriteElementString("altitudeMode", "relativeToGround")
        ' KML wants longitude, latitude, altitude joined by commas with no spaces.
        ' InvariantCulture keeps the dots, e.g. 10.5,59.9,350.
        Coordinates = Convert.ToString(R.Item("Lon"), CultureInfo.InvariantCulture) & "," & _
                      Convert.ToString(R.Item("Lat"), CultureInfo.InvariantCulture) & "," & _
                      Elevation.ToString(CultureInfo.InvariantCulture)
        XW.WriteElementString("coordinates", Coordinates)
        XW.WriteEndElement()
        '
        XW.WriteStartElement("LookAt")
        XW.WriteElementString("longitude", Convert.ToString(R.Item("Lon"), CultureInfo.InvariantCulture))
        XW.WriteElementString("latitude", Convert.ToString(R.Item("Lat"), CultureInfo.InvariantCulture))
        XW.WriteElementString("range", TrailRange.ToString(CultureInfo.InvariantCulture))
        XW.WriteElementString("tilt", VerticalAngle.ToString(CultureInfo.InvariantCulture))
        ' The row's Heading is an Object, so the sum is late-bound; it is not wrapped, e.g. 350 +
        ' 20 gives 370.
        XW.WriteElementString("heading", Convert.ToString(R.Item("Heading") + SideAngle, CultureInfo.InvariantCulture))
        XW.WriteEndElement()


        ' Closes the Placemark opened at the top, returning the writer to the caller's folder.
        XW.WriteEndElement()


    End Sub

#End Region

End Module
