' Loads map geography from an XML file into three keyed collections: area groups, ranges and
' rivers. FromFile streams the file once with an XmlTextReader. For each MapArea, Range or River
' element it finds or creates the collection entry with that ID through the Find methods, then
' reads the child MapPoint elements into a new area or river branch. Merge folds another loaded
' map into this one, and Dispose disposes and empties all three collections through
' GameUtils.ClearElements.
Imports System.IO
Public Class Map
    Implements IDisposable

#Region "Members"

    Private _areaGroups As List(Of MapAreaGroup)
    Private _ranges As List(Of MapRange)
    Private _rivers As List(Of MapRiver)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Created on first read, like Ranges and Rivers, so the Find methods and the loader never see
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property AreaGroups() As List(Of MapAreaGroup)
        Get
            If (_areaGroups Is Nothing) Then _areaGroups = New List(Of MapAreaGroup)
            Return _areaGroups
        End Get
    End Property

    Public ReadOnly Property Ranges() As List(Of MapRange)
        Get
            If (_ranges Is Nothing) Then _ranges = New List(Of MapRange)
            Return _ranges
        End Get
    End Property

    Public ReadOnly Property Rivers() As List(Of MapRiver)
        Get
            If (_rivers Is Nothing) Then _rivers = New List(Of MapRiver)
            Return _rivers
        End Get
    End Property

#End Region

#Region "Find Methods"

    ''' <summary>
    ''' Linear search that returns the first entry with an equal ID, or Nothing. FromFile and Merge
    ''' treat Nothing as the signal to add a new entry, which keeps IDs unique within each
    ''' collection.
    ''' </summary>
    Public Function FindGroup(ByVal id As String) As MapAreaGroup
        For Each group In Me.AreaGroups
            If (group.ID = id) Then Return group
        Next
        Return Nothing
    End Function

    Public Function FindRange(ByVal id As String) As MapRange
        For Each rangeObj In Me.Ranges
            If (rangeObj.ID = id) Then Return rangeObj
        Next
        Return Nothing
    End Function

    Public Function FindRiver(ByVal id As String) As MapRiver
        For Each river In Me.Rivers
            If (river.ID = id) Then Return river
        Next
        Return Nothing
    End Function

#End Region

#Region "Load Map"

    Public Shared Function FromFile(ByVal fileName As String)

        Dim map As New Map
        ' The file name is resolved against the FilesPath setting; Path.Combine returns fileName
        ' unchanged when it is already a rooted path.
        Dim filePath As String = Path.Combine(My.Settings.FilesPath, fileName)

        Using reader As New System.Xml.XmlTextReader(filePath)
            While reader.Read()
                Select Case (reader.NodeType)
                    Case Xml.XmlNodeType.Element
                        Select Case reader.Name
                            ' Several MapArea elements may share one MapAreaID. Each becomes its
                            ' own MapArea inside the same group, so one group can hold several
                            ' separate shapes.
                            Case "MapArea"
                                ' Areas read from MapArea elements get no default type, so one
                                ' without a MapAreatype child keeps a Nothing type.
                                Dim area As MapArea = New MapArea
                                'Try to locate a MapAreaGroup
                                reader.MoveToAttribute("MapAreaID")
                                Dim mapAreaID As String = reader.ReadContentAsString
                                Dim group As MapAreaGroup = map.FindGroup(mapAreaID)
                                If (group Is Nothing) Then
                                    group = New MapAreaGroup
                                    group.ID = mapAreaID
                                    map.AreaGroups.Add(group)
                                End If
                                'Read points
                                reader.MoveToElement()
                                ' The reader is first moved back from the attribute to the
                                ' element, so IsEmptyElement describes the element itself. A
                                ' self-closing MapArea has no children and no end tag for the loop
                                ' below to stop on.
                                If Not reader.IsEmptyElement Then
                                    ' Reads node by node until it reaches a node named MapArea,
                                    ' which is this element's closing tag. Nodes other than
                                    ' MapPoint and MapAreatype, such as whitespace, are passed
                                    ' over.
                                    Do
                                        'Get point
                                        reader.Read()
                                        Select Case (reader.Name)
                                            Case "MapPoint"
                                                Dim p As New MapPoint
                                                'Get latitude
                                                reader.MoveToAttribute("Lat")
                                                ' Coordinates are stored as integers scaled by a
                                                ' million, so a Lat of "48856600" gives 48.8566. Val
                                                ' returns 0 for text that does not start with a
                                                ' number, so a malformed value becomes 0 rather than
                                                ' an error.
                                                p.Latitude = Val(reader.ReadContentAsString) / 1000000
                                                'Get longitude
                                                reader.MoveToAttribute("Long")
                                                p.Longitude = Val(reader.ReadContentAsString) / 1000000
                                                'Add point to area
                                                area.BorderPoints.Add(p)
                                            Case "MapAreatype"
                                                ' Steps onto the text node inside MapAreatype, whose
                                                ' content becomes the area type.
                                                reader.Read()
                                                Dim areaTypeID As String = reader.ReadContentAsString
                                                Select Case areaTypeID
                                                    Case "LAND"
                                                    Case "WATER"
                                                End Select
                                                'Get areatype
                                                area.AreaType = areaTypeID
                                        End Select
                                    Loop Until reader.Name = "MapArea"
                                End If
                                'Add area to group
                                group.Areas.Add(area)

                            ' Range elements are read the same way as MapArea elements, grouped by
                            ' RangeID into MapRange entries.
                            Case "Range"
                                Dim area As MapArea = New MapArea
                                'Try to locate a MapRange
                                reader.MoveToAttribute("RangeID")
                                Dim rangeID As String = reader.ReadContentAsString
                                Dim rangeObj As MapRange = map.FindRange(rangeID)
                                If (rangeObj Is Nothing) Then
                                    rangeObj = New MapRange
                                    rangeObj.ID = rangeID
                                    map.Ranges.Add(rangeObj)
                                End If
                                'Read points
                                reader.MoveToElement()
                                If Not reader.IsEmptyElement Then
                                    Do
                                        'Get point
                                        reader.Read()
                                        If (reader.Name = "MapPoint") Then
                                            Dim p As New MapPoint
                                            'Get latitude
                                            reader.MoveToAttribute("Lat")
                                            p.Latitude = Val(reader.ReadContentAsString) / 1000000
                                            'Get longitude
                                            reader.MoveToAttribute("Long")
                                            p.Longitude = Val(reader.ReadContentAsString) / 1000000
                                            'Add point to area
                                            area.BorderPoints.Add(p)
                                        ElseIf (reader.Name = "MapAreatype") Then
                                            reader.Read()
                                            Dim areaTypeID As String = reader.ReadContentAsString
                                            Select Case areaTypeID
                                                Case "LAND"
                                                Case "WATER"
                                            End Select
                                            'Get areatype
                                            area.AreaType = areaTypeID
                                        End If
                                    Loop Until reader.Name = "Range"
                                End If
                                ' Unlike group areas, a range area with no MapAreatype child
                                ' defaults to LAND.
                                If (String.IsNullOrEmpty(area.AreaType)) Then area.AreaType = "LAND"
                                'Add area to range
                                rangeObj.Areas.Add(area)

                            Case "River"
                                ' Each River element becomes one branch, so a river spread over
                                ' several River elements with the same RiverID gets one branch per
                                ' element.
                                Dim branch As New MapRiverBranch

                                'Try to locate a MapRiver
                                reader.MoveToAttribute("RiverID")
                                Dim riverID As String = reader.ReadContentAsString
                                Dim river As MapRiver = map.FindRiver(riverID)
                                If (river Is Nothing) Then
                                    river = New MapRiver
                                    river.ID = riverID
                                    map.Rivers.Add(river)
                                End If
                                reader.MoveToElement()
                                If Not reader.IsEmptyElement Then
                                    Do
                                        reader.Read()
                                        If (reader.Name = "MapPoint") Then
                                            Dim p As New MapPoint
                                            'Get latitude
                                            reader.MoveToAttribute("Lat")
                                            p.Latitude = Val(reader.ReadContentAsString) / 1000000
                                            'Get longitude
                                            reader.MoveToAttribute("Long")
                                            p.Longitude = Val(reader.ReadContentAsString) / 1000000
                                            'Add point
                                            river.ControlPoints.Add(p)
                                            ' Every point goes into the river's ControlPoints,
                                            ' which collects the points of all elements sharing
                                            ' that RiverID, and also into this branch's own list.
                                            branch.Points.Add(p)
                                        End If
                                    Loop Until reader.Name = "River"
                                End If
                                river.Branches.Add(branch)
                        End Select
                    Case Xml.XmlNodeType.EndElement
                End Select
            End While
        End Using

        Return map

    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Only entries whose ID is not already present are taken from other. An existing group, range
    ''' or river with the same ID is kept as it is, and the incoming entry's areas or branches are
    ''' not combined into it. Added entries are the same objects that other holds, so both maps then
    ''' share them, and disposing either map disposes them for both.
    ''' </summary>
    Public Sub Merge(ByVal other As Map)
        If (other IsNot Nothing) Then
            'Merge area groups
            For Each otherGroup In other.AreaGroups
                Dim group As MapAreaGroup = Me.FindGroup(otherGroup.ID)
                If (group Is Nothing) Then Me.AreaGroups.Add(otherGroup)
            Next
            'Merge ranges
            For Each otherRange In other.Ranges
                Dim mRange As MapRange = Me.FindRange(otherRange.ID)
                If (mRange Is Nothing) Then Me.Ranges.Add(otherRange)
            Next
            'Merge rivers
            For Each otherRiver In other.Rivers
                Dim river As MapRiver = Me.FindRiver(otherRiver.ID)
                If (river Is Nothing) Then Me.Rivers.Add(otherRiver)
            Next
        End If
    End Sub

#End Region

#Region "Dispose"

    Private disposedValue As Boolean = False
    ''' <summary>
    ''' Does its work only once: the flag is set even when disposing is False, and later calls do
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Passes the backing fields rather than the properties, so no empty lists are
                ' created during disposal; ClearElements ignores a Nothing list.
                GameUtils.ClearElements(_areaGroups, True, True)
                GameUtils.ClearElements(_ranges, True, True)
                GameUtils.ClearElements(_rivers, True, True)
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
