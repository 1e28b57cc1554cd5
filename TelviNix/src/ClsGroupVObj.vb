''' <summary>
''' Holds the vector objects of one group, keyed by ObjectKEY, and their shared bounding box, angle
''' and view colour. Members point back to the group through RelatedGroupClassID.
''' </summary>
Public Class ClsGroupVObj
    Implements IDisposable

    Private disposedValue As Boolean ' To detect redundant calls

    '   IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes repeated Dispose calls release the members only once.
        If Not Me.disposedValue Then
            Call Me.DestroyGroup
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Shared by all instances. Each constructor takes the next value, so the first group gets 1.
    ''' Members treat 0 as "no group", and the counter never hands out 0.
    ''' </summary>
    Private Shared GroupVObjClassID As Int64 = 0
    Dim MyClassID As Int64

    Public Sub New()
        'Initialize different class startup values
        GroupVObjClassID += 1%
        MyClassID = GroupVObjClassID

        ' Seeds the generator from the timer. Each channel is 100 plus 0..154, so 100..254, which
        ' keeps the colour light and fully opaque.
        Call Randomize()
        Me.GroupViewColor = Color.FromArgb(255, 100 + Int(155 * Rnd(1)), 100 + Int(155 * Rnd(1)), 100 + Int(155 * Rnd(1)))
    End Sub

    ''' <summary>
    ''' A number represents the Related Group object (usually stored in the vobject property "RelatedGroupClassID", the vector object related to this class created instance will set this proiperty according to the class class id returned via Me.GroupClassID or Me.MyClassID)
    ''' </summary>
    ''' <remarks>Read Only</remarks>
    Public ReadOnly Property GroupClassID() As Int64
        Get
            Return Me.MyClassID
        End Get
    End Property

    Private ClcVobj As New Collection

    Public GroupInnerCollection_KeyID As String

    ''' <summary>
    ''' When a Group is created via collection "SomeVObjectsClctn" containing Objects, "SomeVObjectsClctn.CreateGroup(ref Me.ClcVObj)" the Group Class object creates a collection carring the pointers to the Objects inside the Group, and "SomeVObjectsClctn" will remove the Grouped items while inserting this group Object, the Created collection is accessed publicly via "Me.ClcVObj" and it's escacts can be set manually externaly, but this method is discorged, you should cread a Group using "SomeVObjectsClctn.CreateGroup(ref (Me.ClcVObj))", or escact the members from the custom collection and add them in the "Me.ClcVObj", the class updates "ClcVobj" so that only objects with the same "GroupClassID" are allowed in "ClcVobj"
    ''' </summary>
    Public Function CreateGroup(ByRef VObjCollection As Collection, Optional ByVal MinimumGroupSize As Integer = 2, Optional ByVal RelatedClassID As Int64 = 0) As Boolean
        CreateGroup = False

        ' Values below 1 become 1. A collection smaller than this returns False and leaves the
        ' current group untouched.
        If MinimumGroupSize < 1 Then MinimumGroupSize = 1
        If VObjCollection.Count < MinimumGroupSize Then Exit Function

        ' Current members are released before the membership check below. If that check fails, the
        ' group is left empty.
        Call DestroyGroup()
        ' A non-zero RelatedClassID replaces the ID this instance was given.
        If RelatedClassID <> 0 Then MyClassID = RelatedClassID

        Dim l_VObj As Cls2010VectorialObject
        ' First pass rejects the whole set if any vector object is already grouped, so no object
        ' ends up half added. Items of other types are skipped in both passes.
        For i As Int64 = 1 To VObjCollection.Count
            If TypeOf VObjCollection(i) Is Cls2010VectorialObject Then
                l_VObj = VObjCollection(i)
                If l_VObj.RelatedGroupClassID <> 0 Then
                    'Object already belongs to a previously created group
                    CreateGroup = False
                    Exit Function
                End If
            End If
        Next i

        For i As Int64 = 1 To VObjCollection.Count
            If TypeOf VObjCollection(i) Is Cls2010VectorialObject Then
                l_VObj = VObjCollection(i)
                If l_VObj.RelatedGroupClassID = 0 Then
                    'object is not belongs to any Group
                    ClcVobj.Add(l_VObj, l_VObj.ObjectKEY)
                    l_VObj.AddObjectToGroup(Me)
                    ' True as soon as at least one object joins.
                    CreateGroup = True
                End If
            End If
        Next i
        Call Me.RefreshSizeAndLocation()
    End Function

    ''' <summary>
    ''' Objects already in any group are refused with False. A duplicate ObjectKEY raises from the
    ''' Collection.
    ''' </summary>
    Public Function AddObjectToGroup(ByRef l_VObj As Cls2010VectorialObject) As Boolean
        AddObjectToGroup = False
        If l_VObj.RelatedGroupClassID <> 0 Then
            AddObjectToGroup = False
            Exit Function
        End If

        ClcVobj.Add(l_VObj, l_VObj.ObjectKEY)
        l_VObj.AddObjectToGroup(Me)
        Call Me.RefreshSizeAndLocation()
        AddObjectToGroup = True
    End Function

    Public Sub RemoveObjectFromGroup(ByRef l_VObj As Cls2010VectorialObject)
        If l_VObj Is Nothing Then Exit Sub
        ' Only removes objects whose ID matches this group; any other object is left alone.
        If l_VObj.RelatedGroupClassID = Me.GroupClassID Then
            ClcVobj.Remove(l_VObj.ObjectKEY)
            l_VObj.ReleaseObjectFromGroup()
        End If
    End Sub

    ''' <summary>
    ''' Releases every vector member, then swaps in a new empty collection, so the instance can be
    ''' grouped again.
    ''' </summary>
    Private Sub DestroyGroup()
        ' Destroy the Group and the related pointers including this pointer, clear the "ClcVObj" collection
        If ClcVobj IsNot Nothing Then
            Dim l_VObj As Cls2010VectorialObject
            For i As Int64 = 1 To ClcVobj.Count
                If TypeOf ClcVobj(i) Is Cls2010VectorialObject Then
                    l_VObj = ClcVobj(i)
                    l_VObj.ReleaseObjectFromGroup()
                End If
            Next i
        End If
        ClcVobj = New Collection
    End Sub

    ''' <summary>
    ''' This method trys to check the member objects, to see if they are still grouped or if the group was destroyed
    ''' </summary>
    Public Sub RefreshGroupMembers()
        If ClcVobj Is Nothing Then Exit Sub
        If ClcVobj.Count <= 0 Then Exit Sub
        Dim l_VObj As Cls2010VectorialObject
        ' Walks backwards because each removal shifts the later indexes down. Every item is read
        ' as a vector object here.
        For i As Int64 = ClcVobj.Count To 1 Step -1
            l_VObj = ClcVobj(i)
            If l_VObj.RelatedGroupClassID <> Me.GroupClassID Then
                ClcVobj.Remove(l_VObj.ObjectKEY)
            End If
            l_VObj = Nothing
        Next i
        Call RefreshSizeAndLocation()
    End Sub

    ''' <summary>
    ''' Unions the members' screen rectangles. An empty group keeps its previous size and position.
    ''' </summary>
    Public Sub RefreshSizeAndLocation()
        If ClcVobj Is Nothing Then Exit Sub
        If ClcVobj.Count <= 0 Then Exit Sub
        Dim l_VObj As Cls2010VectorialObject
        Dim RC1 As RECT
        For i As Int64 = 1 To ClcVobj.Count
            l_VObj = ClcVobj(i)
            If i = 1 Then
                RC1.Left = l_VObj.bmScreenLeft
                RC1.Top = l_VObj.bmScreenTop
                RC1.Right = l_VObj.bmScreenRight
                RC1.Bottom = l_VObj.bmScreenBottom
            Else
                If l_VObj.bmScreenLeft < RC1.Left Then RC1.Left = l_VObj.bmScreenLeft
                If l_VObj.bmScreenTop < RC1.Top Then RC1.Top = l_VObj.bmScreenTop
                If l_VObj.bmScreenRight > RC1.Right Then RC1.Right = l_VObj.bmScreenRight
                If l_VObj.bmScreenBottom > RC1.Bottom Then RC1.Bottom = l_VObj.bmScreenBottom
            End If
        Next i

        ' Edges are inclusive, so Left 10 and Right 19 give Width 10. Width and Height must be set
        ' before x1 and y1, because those setters use them to place the centre. With Left 10 and
        ' Width 10, xCenter becomes 15.
        Me.Width = RC1.Right - RC1.Left + 1
        Me.Height = RC1.Bottom - RC1.Top + 1
        Me.x1 = RC1.Left
        Me.y1 = RC1.Top
    End Sub

    'Group Size and angel functions
    Dim lWidth As Int64
    Dim lHeight As Int64
    Dim lAngle As Double
    Dim l_xCenter As Double
    Dim l_yCenter As Double

    ''' <summary>
    ''' Negative widths are kept by the setter, so the sign tells the direction.
    ''' </summary>
    ReadOnly Property WidthDir() As Double
        Get
            If Me.Width > 0 Then
                Return 1
            Else
                Return -1
            End If
        End Get
    End Property

    Property Width() As Double
        Get
            Return lWidth
        End Get
        Set(ByVal Value As Double)
            ' Magnitudes below 1 become 1, so the size is never 0. Storage is Int64, so a value
            ' like 2.5 is rounded to an integer.
            If Math.Abs(Value) < 1 Then Value = 1
            lWidth = Value
        End Set
    End Property

    ReadOnly Property HeighthDir() As Double
        Get
            If Me.Height > 0 Then
                Return 1
            Else
                Return -1
            End If
        End Get
    End Property

    Property Height() As Double
        Get
            Return lHeight
        End Get
        Set(ByVal Value As Double)
            If Math.Abs(Value) < 1 Then Value = 1
            lHeight = Value
        End Set
    End Property

    Property xCenter() As Double
        Get
            Return l_xCenter
        End Get
        Set(ByVal Value As Double)
            Dim dX As Int64 = Value - l_xCenter
            l_xCenter = Value
        End Set
    End Property

    Property yCenter() As Double
        Get
            Return l_yCenter
        End Get
        Set(ByVal Value As Double)
            Dim dy As Int64 = Value - l_yCenter
            l_yCenter = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived from the centre: xCenter 15 and Width 10 give x1 10.
    ''' </summary>
    Property x1() As Double
        Get
            Return Me.xCenter - Me.Width / 2
        End Get
        Set(ByVal Value As Double)
            Me.xCenter = Value + Me.Width / 2
        End Set
    End Property

    Property y1() As Double
        Get
            Return Me.yCenter - Me.Height / 2
        End Get
        Set(ByVal Value As Double)
            Me.yCenter = Value + Me.Height / 2
        End Set
    End Property

    ''' <summary>
    ''' Inclusive right edge: x1 10 and Width 10 give 19.
    ''' </summary>
    Property x2() As Double
        Get
            Return Me.x1 + Me.Width - 1
        End Get
        Set(ByVal Value As Double)
            ' Width changes around the fixed centre, so x1 moves too. From x1 10 and Width 10,
            ' setting 29 gives Width 20, x1 5 and x2 24.
            Me.Width = Value - Me.x1 + 1
        End Set
    End Property

    Property y2() As Double
        Get
            Return Me.y1 + Me.Height - 1
        End Get
        Set(ByVal Value As Double)
            Me.Height = Value - Me.y1 + 1
        End Set
    End Property

    Property Angle() As Double
        Get
            Return lAngle
        End Get
        Set(ByVal Value As Double)
            ' Snaps down to a 0.5 step because Int floors: 10.7 gives 10.5, and -0.2 gives -0.5.
            Dim lval As Double = Int(Value / 0.5) * 0.5
            lAngle = lval
        End Set
    End Property

    ''' <summary>
    ''' True only when the group has members and every one of them is selected.
    ''' </summary>
    ReadOnly Property Selected() As Boolean
        Get
            Selected = False
            If ClcVobj Is Nothing Then Exit Property
            If ClcVobj.Count <= 0 Then Exit Property
            Selected = True
            Dim l_Vobj As Cls2010VectorialObject
            For i As Int64 = 1 To ClcVobj.Count
                l_Vobj = ClcVobj(i)
                If l_Vobj.Selected = False Then
                    Selected = False
                    Exit For
                End If
            Next i
        End Get
    End Property

    Public ReadOnly Property GroupObjectsCount As Int64
        Get
            If ClcVobj Is Nothing Then Return 0
            Return ClcVobj.Count
        End Get
    End Property

    Public Function GetGroupedObjectByIdx(ByVal ObjIdx As Int64) As Cls2010VectorialObject
        If ClcVobj Is Nothing Then Exit Function

        ' The index is clamped to 1..Count. With an empty group it ends at 0, and the lookup
        ' raises an error.
        If ObjIdx < 1 Then ObjIdx = 1
        If ObjIdx > ClcVobj.Count Then ObjIdx = ClcVobj.Count
        GetGroupedObjectByIdx = ClcVobj(ObjIdx)
    End Function

#Region " Class data information transfer "
    ''' <summary>
    ''' Values written with these splitters must not contain either marker string.
    ''' </summary>
    Public ClsGroupInfoStringItemSplitter As String = "<CGRP_IS>"
    Public ClsGroupInfoStringValueSplitter As String = "<CGRP_VS>"

    Public GroupViewColor As Color
    Public Function GetGroupDataToString() As String
        ' The field names are the keys SetClassDataFromString looks up. Header version 1.01 is
        ' what lets the reader load GroupViewColor, which is stored as an ARGB integer.
        GetGroupDataToString = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1.01, ClsGroupInfoStringItemSplitter, ClsGroupInfoStringValueSplitter) &
                                  "GroupInnerCollection_KeyID" & ClsGroupInfoStringValueSplitter & GroupInnerCollection_KeyID & ClsGroupInfoStringItemSplitter &
                                  "MyClassID" & ClsGroupInfoStringValueSplitter & MyClassID & ClsGroupInfoStringItemSplitter &
                                  "lWidth" & ClsGroupInfoStringValueSplitter & lWidth & ClsGroupInfoStringItemSplitter &
                                  "lHeight" & ClsGroupInfoStringValueSplitter & lHeight & ClsGroupInfoStringItemSplitter &
                                  "lAngle" & ClsGroupInfoStringValueSplitter & lAngle & ClsGroupInfoStringItemSplitter &
                                  "l_xCenter" & ClsGroupInfoStringValueSplitter & l_xCenter & ClsGroupInfoStringItemSplitter &
                                  "l_yCenter" & ClsGroupInfoStringValueSplitter & l_yCenter & ClsGroupInfoStringItemSplitter &
                                  "GroupViewColor" & ClsGroupInfoStringValueSplitter & GroupViewColor.ToArgb & ClsGroupInfoStringItemSplitter
    End Function

    Public GroupVisualInterface As New ClsVObjVisualInterfaceRelateds
    ''' <summary>
    ''' Key and ID change only when their flags are set, so saved geometry can be applied without
    ''' changing the group's identity. Members and bounds are not recomputed here. A missing key
    ''' raises from the Collection.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsGroupStringData As String, Optional ByVal SetGroupKEYFromStringTOO As Boolean = False, Optional ByVal SetRelatedGroupClassIDFromStringTOO As Boolean = False) As Boolean 'Return True only when one or more data item was assigned
        SetClassDataFromString = False
        ' An empty string or a single space returns False with nothing changed.
        If ClsGroupStringData = "" Or ClsGroupStringData = " " Then Exit Function
        Dim ItmCllctn As Collection
        If PharsePPP_INFO_STRING(ClsGroupStringData, ItmCllctn) = False Then Exit Function
        Dim SVersion As Single = ItmCllctn("InfoStringVersion").FieldValue
        If SetGroupKEYFromStringTOO = True Then GroupInnerCollection_KeyID = ItmCllctn("GroupInnerCollection_KeyID").FieldValue
        If SetRelatedGroupClassIDFromStringTOO = True Then MyClassID = ItmCllctn("MyClassID").FieldValue
        lWidth = ItmCllctn("lWidth").FieldValue
        lHeight = ItmCllctn("lHeight").FieldValue
        lAngle = ItmCllctn("lAngle").FieldValue
        l_xCenter = ItmCllctn("l_xCenter").FieldValue
        l_yCenter = ItmCllctn("l_yCenter").FieldValue

        ' Strings of version 1 or lower carry no colour, so the current colour stays.
        If SVersion > 1 Then
            GroupViewColor = Color.FromArgb(ItmCllctn("GroupViewColor").FieldValue)
        End If
        SetClassDataFromString = True
    End Function
#End Region

End Class
