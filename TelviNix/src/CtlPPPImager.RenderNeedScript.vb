' Builds one delimited history-script string that records how the active object, every selected
' object and the groups among the selected items are to be rendered. Items are appended in a fixed
' order: a header from MdlMain.CreatePPPInfoStrHeader, a type tag, the active object's key and
' optionally its properties, then the selected objects as numbered blocks, then the groups. Every
' item is a key and a value joined by HistoryInfoStringValueSplitter and ended by
' HistoryInfoStringItemSplitter. The method reads shared control state
' (PPPImgActiveFrame_ActiveObject, PPPSelectedObjectsClc, PPPImgActiveFrame) and changes none of
' it. Option Strict Off is needed here because the group query reads GroupInnerCollection_KeyID
' through a variable typed As Object, which only compiles with late binding.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms
Imports System
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing
Imports System.Drawing.Image
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports System.Drawing.Font
Imports System.Drawing.FontStyle
Imports System.Drawing.Text
Imports System.Drawing.PointF
Imports System.Drawing.Drawing2D
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Drawing2D.DashCap
Imports System.Drawing.Drawing2D.DashStyle
Imports System.Drawing.Drawing2D.LineCap
Imports System.Drawing.Drawing2D.LineJoin
Imports System.Drawing.Drawing2D.CombineMode
Imports System.Drawing.Drawing2D.WarpMode
Imports System.Drawing.Drawing2D.ColorBlend
Imports System.Drawing.Drawing2D.HatchStyle
Imports System.Drawing.Drawing2D.LinearGradientMode
Imports System.Drawing.Imaging.ColorMatrix
Imports System.Drawing.Imaging.ColorMap
Imports System.Drawing.Imaging.ImageAttributes
Imports System.Drawing.Drawing2D.CoordinateSpace
Imports TelviNix.MdlMain

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
    
    ''' <summary>
    ''' Returns the whole script as one string. The Optional default of 0 converts to False. Passing
    ''' True makes the full active-object block be written even when a selection exists. When the
    ''' collection holds no ClsGroupVObj, the group part is reduced to a zero count.
    ''' </summary>
    Private Function GetSelectedObjectsRenderNEEDPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = 0) As String
        Dim Cntr As Integer
        Dim SelectedObjects_HistoryScript As String
        
        SelectedObjects_HistoryScript = ""
        
        ' The header is the first text in the string, and every later item is appended after it
        ' with the same two splitters, so the items come out in a fixed, known order.
        SelectedObjects_HistoryScript = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter
        ' The active object's key is written before the branch below, so it is in the script
        ' whether RestoreProperties ends up "Yes" or "No". This line and the branch read
        ' PPPImgActiveFrame_ActiveObject without a Nothing check, so an active object must exist
        ' when this is called.
        SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Or does not short-circuit, so GetSelectedObjectsCount is called even when the flag is
        ' True. Examples: count 0 with flag False writes the full block, count 3 with flag False
        ' writes only "No", and count 3 with flag True writes the full block.
        If Me.GetSelectedObjectsCount = 0 Or GetONLYActiveSelectedObject_Script = True Then
            ' The "Yes" flag is written ahead of the property items that follow it in this branch.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.Width" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Width & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.Height" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Height & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.xCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.xCenter & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.yCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.yCenter & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.Angle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Angle & HistoryInfoStringItemSplitter
            ' BorderClipings is written as the string from its own GetClassDataToString, so this
            ' item's value is itself a serialized block.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.BorderClipings" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.CurveObjPointsString" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.CurveObjPointsString & HistoryInfoStringItemSplitter
            ' Numeric and enum values here are turned into text by the & operator's implicit
            ' conversion. ObjectAlphaMaskEnabled is the only one converted with an explicit
            ' ToString.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.LineW" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineW & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.LineSCap" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineSCap & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.LineECap" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineECap & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.LineBOTHDashStyleAndCap" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineBOTHDashStyleAndCap & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.LineJoinMode" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineJoinMode & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.ShapeOutlineW" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeOutlineW & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.ShapeLibrary" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeLibrary & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.ShapeID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeID & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.ShapeDrawStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeDrawStyle & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled.ToString & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.RtfText" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.RtfText & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.AntiAlias" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.AntiAlias & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.TextPath" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.TextPath & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.TextOverPath_Path" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.TextOverPath_Path & HistoryInfoStringItemSplitter
            ' Only FontTextOverPath.Name is tested for Nothing further down, so FontTextOverPath
            ' itself must be set before its Style and Size are read here.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Style" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FontTextOverPath.Style & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Size" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FontTextOverPath.Size & HistoryInfoStringItemSplitter
            ' The key ends in ".Name.Name" because the value is the Name property of the object
            ' held in FontTextOverPath.Name. When that object is Nothing, "Arial" is written
            ' instead, so the item is always present with a value.
            If Not PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name Is Nothing Then
                SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name & HistoryInfoStringItemSplitter
            Else
                SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & "Arial" & HistoryInfoStringItemSplitter
            End If
            ' PathInsetPre and PathTensPre close the active-object block, in the same order as the
            ' last items of each selected-object block below.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.PathInsetPre" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.PathInsetPre & HistoryInfoStringItemSplitter
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.PathTensPre" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.PathTensPre & HistoryInfoStringItemSplitter
        Else
            ' In this branch only the "No" flag is written, and none of the active object's
            ' property items appear in the script.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If


        ' PPPSelectedObjectsClc may be Nothing. The count item is written in both branches (the
        ' Else writes "0"), so "PPPSelectedObjectsClc.Count" is always in the script.
        If (PPPSelectedObjectsClc Is Nothing) = False Then

            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            
            If PPPSelectedObjectsClc.Count > 0 Then
                
                ' The collection is indexed from 1 to Count, and the same counter is put into
                ' every key of the block. For example, two selected objects produce
                ' "PPPSelectedObjectsClc.(1).Width" and then "PPPSelectedObjectsClc.(2).Width",
                ' each followed by the rest of that object's items.
                For Cntr = 1 To PPPSelectedObjectsClc.Count
                    
                    Dim PPPSelectedObjectTMP As Cls2010VectorialObject
                    
                    ' Each element is read here as a Cls2010VectorialObject. The group query
                    ' further down tests the same elements for ClsGroupVObj.
                    PPPSelectedObjectTMP = PPPSelectedObjectsClc(Cntr)
                    
                    ' The object's key comes first in each numbered block, followed by the same
                    ' property list, in the same order, that the active-object block uses.
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").Width" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.Width & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").Height" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.Height & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").xCenter" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.xCenter & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").yCenter" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.yCenter & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").Angle" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.Angle & HistoryInfoStringItemSplitter
                    ' As in the active-object block, BorderClipings is stored as the nested string
                    ' from GetClassDataToString.
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").BorderClipings" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").CurveObjPointsString" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.CurveObjPointsString & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").LineW" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.LineW & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").LineSCap" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.LineSCap & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").LineECap" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.LineECap & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").LineBOTHDashStyleAndCap" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.LineBOTHDashStyleAndCap & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").LineJoinMode" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.LineJoinMode & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").ShapeOutlineW" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.ShapeOutlineW & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").ShapeLibrary" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.ShapeLibrary & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").ShapeID" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.ShapeID & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").ShapeDrawStyle" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.ShapeDrawStyle & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.ObjectAlphaMaskEnabled.ToString & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").RtfText" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.RtfText & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").AntiAlias" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.AntiAlias & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").TextPath" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.TextPath & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").TextOverPath_Path" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.TextOverPath_Path & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").FontTextOverPath.Style" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.FontTextOverPath.Style & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").FontTextOverPath.Size" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.FontTextOverPath.Size & HistoryInfoStringItemSplitter
                    ' The same "Arial" fallback is used as for the active object, so every
                    ' numbered block has the same number of items whether or not a font name
                    ' object is set.
                    If Not PPPSelectedObjectTMP.FontTextOverPath.Name Is Nothing Then
                        SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.FontTextOverPath.Name.Name & HistoryInfoStringItemSplitter
                    Else
                        SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & "Arial" & HistoryInfoStringItemSplitter
                    End If
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").PathInsetPre" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.PathInsetPre & HistoryInfoStringItemSplitter
                    SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.(" & Cntr & ").PathTensPre" & HistoryInfoStringValueSplitter & PPPSelectedObjectTMP.PathTensPre & HistoryInfoStringItemSplitter
                    
                Next Cntr
                
            End If
        
        Else
            ' Nothing is treated like an empty selection, and a literal "0" is written.
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If
        
        ' With no collection there is nothing for the group query to enumerate. The method
        ' therefore writes a zero group count and returns early, so the group section is still
        ' present in the output.
        If PPPSelectedObjectsClc Is Nothing Then
            SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "Groups.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
            GetSelectedObjectsRenderNEEDPropertiesScript = SelectedObjects_HistoryScript
            Exit Function
        End If

        ' Keeps only the items that are ClsGroupVObj, groups them by GroupInnerCollection_KeyID
        ' and selects the keys, so each distinct key appears once. For example, three group items
        ' with keys A, A and B give the sequence A, B, whose count is 2. The query is deferred, so
        ' Count and For Each each run it again over the current collection.
        Dim NO_key_groups = From No_key As Object In PPPSelectedObjectsClc _
                            Where TypeOf No_key Is ClsGroupVObj _
                            Group By _
                                GroupKey_ = No_key.GroupInnerCollection_KeyID _
                            Into GroupKeys_ = Group _
                            Select GroupKey_

        ' The group count is written even when it is 0, so a reader always finds "Groups.Count"
        ' after the selected objects.
        SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "Groups.Count" & HistoryInfoStringValueSplitter & NO_key_groups.Count & HistoryInfoStringItemSplitter
        If NO_key_groups.Count > 0 Then

            ' Cntr is reused from the object loop. It is reset to 0 and incremented before use, so
            ' group keys are numbered from 1, as in "Group.(1)".
            Cntr = 0
            For Each gNo_Key_TMP In NO_key_groups
                Cntr = Cntr + 1
                Dim PPPGroupTMP As ClsGroupVObj
                ' The key is resolved to the group held by the active frame, and the group items
                ' below are read from that object rather than from the selected element. The
                ' result is dereferenced right away, so GetGroupRef must find a group for each key
                ' produced by the query.
                PPPGroupTMP = PPPImgActiveFrame.GetGroupRef(gNo_Key_TMP)
                SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "Group.(" & Cntr & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPGroupTMP.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
                ' The group's full state is stored as the single string from GetGroupDataToString,
                ' after its key item.
                SelectedObjects_HistoryScript = SelectedObjects_HistoryScript & "Group.(" & Cntr & ").DataInfoStr" & HistoryInfoStringValueSplitter & PPPGroupTMP.GetGroupDataToString & HistoryInfoStringItemSplitter
                ' Clears only the local reference before the next key is resolved. The group
                ' itself stays in the frame.
                PPPGroupTMP = Nothing
            Next

        End If

        ' The returned string holds the header, the type tag, the active object's key and
        ' RestoreProperties flag, the selected-object count and blocks, and the group count and
        ' blocks, in that order.
        GetSelectedObjectsRenderNEEDPropertiesScript = SelectedObjects_HistoryScript
    End Function
    
End Class
