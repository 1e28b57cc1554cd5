' Supplies separator tokens for stored vectorial object text, chosen by format version, along with
' a corner rotate angle, shared counters and file constants. The four splitter functions each map
' a version number to a long token for some versions and a short token otherwise, so reading and
' writing must pass the same version to agree on separators. GetNoneVisibleRotatePointAngle turns
' a rotate mode and an object size into an angle in degrees through FindAngleDeg.
Option Strict Off
Option Explicit On
''' <summary>
''' Both fields are Shared, so every instance, Glbl_MemoryManage included, sees one common value;
''' the default is the full-buffering mode.
''' </summary>
Public Structure VObjMemoryManage
    Public Shared MemoryHadnlingMode As VObjMemoryHadnlingMode = VObjMemoryHadnlingMode.Fast_ModeFullBuffering '=Estra Fast
    Public Shared ModeAutoBeffering_Level As Long = 0
End Structure
Module MdlVObjRelateds1

    Public VectorialObjectsCounter As Long

    Public VectorialObjectsFileBufferCounter As Long
    Public VectorialObjects_KEY_Counter As Long
    Public Glbl_MemoryManage As VObjMemoryManage
    Public Const GlblVObjFileExt = "PObj" & ""
    Public Const GlblVObjPattern = " Vectorial Object (*.PObj)|*.PObj;*.~!~"
    '########################################################################
    Public Function VectObjectItemSplitter(Optional ByVal VObjVer As Double = -1) As String
        Dim TmpVerID As Double
        TmpVerID = VObjVer
        Select Case TmpVerID
            Case 1 To 1.16
                VectObjectItemSplitter = "<VectObjectItem_1Name_2Value>"
            Case Else
                VectObjectItemSplitter = "<VOI>"
        End Select
    End Function
    ''' <summary>
    ''' No return type is declared, so with Option Strict Off the result is typed Object; the same
    ''' holds for the two effects splitters below.
    ''' </summary>
    Public Function VectObjectItemNameValueSplitter(Optional ByVal VObjVer As Double = -1)
        Dim TmpVerID As Double
        TmpVerID = VObjVer
        Select Case TmpVerID
            Case 1 To 1.16
                VectObjectItemNameValueSplitter = "<===>"
            Case Else
                VectObjectItemNameValueSplitter = "<s~o>"
        End Select
    End Function
    ''' <summary>
    ''' Only a version exactly equal to 1 gets the long token here, unlike the 1 To 1.16 range of
    ''' the item splitters, so version 1.1 gets the long item token but the short &lt;OEI&gt;
    ''' effects token.
    ''' </summary>
    Public Function VObjEffectsItemSplitter(Optional ByVal VObjVer As Double = -1)
        Dim TmpVerID As Double
        TmpVerID = VObjVer
        Select Case TmpVerID
            Case 1
                VObjEffectsItemSplitter = "<VObjEffectsDataItem_1Name_2Value>"
            Case Else
                VObjEffectsItemSplitter = "<OEI>"
        End Select
    End Function
    Public Function VObjEffectsItemNameValueSplitter(Optional ByVal VObjVer As Double = -1)
        Dim TmpVerID As Double
        TmpVerID = VObjVer
        Select Case TmpVerID
            Case 1
                VObjEffectsItemNameValueSplitter = "<=VObjEffects=>"
            Case Else
                VObjEffectsItemNameValueSplitter = "<s~e>"
        End Select
    End Function
    ''' <summary>
    ''' Picks the corner as a half-size offset from the centre, with right and top passed as
    ''' positive. A negative width then adds 180, and any nonzero result becomes 360 minus itself. A
    ''' mode not listed leaves the default 0, which stays 0, or with a negative width becomes 180
    ''' and then 360-180 = 180.
    ''' </summary>
    Public Function GetNoneVisibleRotatePointAngle(RequestedPointAngle As ObjectResizeAndMoveModeEnum, BaseVObjWi As Double, BaseVObjHe As Double) As Double
        Select Case RequestedPointAngle
            Case ObjectResizeAndMoveModeEnum.RotateObjectTopRight, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopRight, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectTopRight
                GetNoneVisibleRotatePointAngle = FindAngleDeg(BaseVObjWi / 2, BaseVObjHe / 2)
            Case ObjectResizeAndMoveModeEnum.RotateObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectTopLeft
                GetNoneVisibleRotatePointAngle = FindAngleDeg(-BaseVObjWi / 2, BaseVObjHe / 2)
            Case ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomLeft, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectBottomLeft
                GetNoneVisibleRotatePointAngle = FindAngleDeg(-BaseVObjWi / 2, -BaseVObjHe / 2)
            Case ObjectResizeAndMoveModeEnum.RotateObjectBottomRight, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomRight, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectBottomRight
                GetNoneVisibleRotatePointAngle = FindAngleDeg(BaseVObjWi / 2, -BaseVObjHe / 2)
        End Select
        If BaseVObjWi < 0 Then
            GetNoneVisibleRotatePointAngle = GetNoneVisibleRotatePointAngle + 180
        End If
        If GetNoneVisibleRotatePointAngle <> 0 Then
            GetNoneVisibleRotatePointAngle = 360 - GetNoneVisibleRotatePointAngle
        End If
    End Function
    ''' <summary>
    ''' Values jump from 2 to 10, so 3 to 9 name no member of this enum.
    ''' </summary>
    Public Enum VObj_InEditEffectsClass_Element
        VObj_Edit_VObjEffects = 0
        VObj_EditHTML_OnMouseOver_Effects
        VObj_Edit_HTML_OnMouseDown_Effects
        VObj_Edit_AttachedCaption_Main_Effects = 10
    End Enum

End Module
