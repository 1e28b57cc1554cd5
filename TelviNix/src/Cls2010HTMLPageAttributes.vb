'---------------------------------------------------------------------------------------
' Class Name : Class_2010_HTMLPageAttributes
' Date       : 12/25/2010, 6:15:38 PM
'---------------------------------------------------------------------------------------

Public Class Cls2010HTMLPageAttributes

    ''' <summary>
    ''' Every packed record begins with this separator, so splitting on it leaves empty text at
    ''' index 0, which is why SetHTMLPageClassDataToString reads from index 1. No packed value may
    ''' contain this text, because nothing escapes it.
    ''' </summary>
    Public Const HTMLPageAttributesItemSplitter As String = "<HPIS>"
    ''' <summary>
    ''' GetHTMLPageClassDataToString writes this same text as a literal inside each record name
    ''' rather than using the constant, so the two must stay identical for
    ''' SetHTMLPageClassDataToString to separate names from values.
    ''' </summary>
    Public Const HTMLPageAttributesItemNameValueSplitter As String = "<s~h>"
    
    Public HTML_OutPutDir As String
    Public HTML_OutPutFileName As String
    ''' <summary>
    ''' The constructor fills this with fifteen meta tags, followed by empty TITLE and STYLE
    ''' elements, each ending in CRLF. Only the resource-type tag carries a content value.
    ''' </summary>
    Public HTML_Header As String
    Public HTML_BodyHeader As String
    Public HTML_BodyFotter As String

    ''' <summary>
    ''' Every field starts as empty text except HTML_Header, which is built by appending one tag per
    ''' step.
    ''' </summary>
    Public Sub New()
        With Me
            .HTML_OutPutDir = ""
            .HTML_OutPutFileName = ""
            
            ' Reset first, because every following step appends to the current value.
            .HTML_Header = ""
            ' Most Common <HTML> META-Tags:
            ' <META NAME="resource-type" CONTENT="document" />
            .HTML_Header = .HTML_Header & "<meta name=""resource-type"" content=""document"">" & vbCrLf
            ' <META NAME="revisit-after" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""revisit-after"" content="""">" & vbCrLf
            ' <META NAME="classification" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""classification"" content="""">" & vbCrLf
            ' <META NAME="description" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""description"" content="""">" & vbCrLf
            ' <META NAME="keywords" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""keywords"" content="""">" & vbCrLf
            ' <META NAME="robots" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""robots"" content="""">" & vbCrLf
            ' <META NAME="distribution" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""distribution"" content="""">" & vbCrLf
            ' <META NAME="rating" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""rating"" content="""">" & vbCrLf
            ' <META NAME="copyright" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""copyright"" content="""">" & vbCrLf
            
            ' Other META-Tags:
            ' <META NAME="author" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""author"" content="""">" & vbCrLf
            ' <META HTTP-EQUIV="reply-to" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta http-equiv=""reply-to"" content="""">" & vbCrLf
            ' <META NAME="language" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""language"" content="""">" & vbCrLf
            
            ' Dublin Core Standard for Electronic Document Classification:
            ' <META NAME="doc-type" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""doc-type"" content="""">" & vbCrLf
            ' <META NAME="doc-class" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""doc-class"" content="""">" & vbCrLf
            ' <META NAME="doc-rights" CONTENT="" />
            .HTML_Header = .HTML_Header & "<meta name=""doc-rights"" content="""">" & vbCrLf
            ' Other HTML-Headers:
            ' HTML-Head-Title
            .HTML_Header = .HTML_Header & "<TITLE></TITLE>" & vbCrLf
            ' Cascade Style Sheets
            .HTML_Header = .HTML_Header & "<STYLE></STYLE>" & vbCrLf
            ' Html-Body Header (for inline Header)
            .HTML_BodyHeader = ""
            ' Html-Body Header (for inline Fotter)
            .HTML_BodyFotter = ""
        End With
    End Sub

    ''' <summary>
    ''' The output is a version record followed by five name/value records in a fixed order. For
    ''' example, with an empty directory and file name "a.htm", it starts
    ''' "&lt;HPIS&gt;PPP_ClsHTMLPageAttributes_Data&lt;s~h&gt;V1.00&lt;HPIS&gt;HTML_OutPutDir&lt;s~h&gt;&lt;HPIS&gt;HTML_OutPutFileName&lt;s~h&gt;a.htm".
    ''' </summary>
    Public Function GetHTMLPageClassDataToString() As String
        ' Pack Data into string
        GetHTMLPageClassDataToString = HTMLPageAttributesItemSplitter & "PPP_ClsHTMLPageAttributes_Data<s~h>" & "V1.00"
        GetHTMLPageClassDataToString = GetHTMLPageClassDataToString & HTMLPageAttributesItemSplitter & "HTML_OutPutDir<s~h>" & HTML_OutPutDir
        GetHTMLPageClassDataToString = GetHTMLPageClassDataToString & HTMLPageAttributesItemSplitter & "HTML_OutPutFileName<s~h>" & HTML_OutPutFileName
        GetHTMLPageClassDataToString = GetHTMLPageClassDataToString & HTMLPageAttributesItemSplitter & "HTML_Header<s~h>" & HTML_Header
        GetHTMLPageClassDataToString = GetHTMLPageClassDataToString & HTMLPageAttributesItemSplitter & "HTML_BodyHeader<s~h>" & HTML_BodyHeader
        GetHTMLPageClassDataToString = GetHTMLPageClassDataToString & HTMLPageAttributesItemSplitter & "HTML_BodyFotter<s~h>" & HTML_BodyFotter
    End Function

    ''' <summary>
    ''' The result is False only for "" or "NoData". Any later error, such as a record without
    ''' "&lt;s~h&gt;", a duplicate name or a missing field, resumes at the next statement. The
    ''' result therefore still becomes True, and fields whose lookup failed keep their earlier
    ''' values.
    ''' </summary>
    Public Function SetHTMLPageClassDataToString(HTMLPageAttributesString As String) As Boolean
        On Error GoTo L0
        Dim UnpackedString As Object
        Dim itmString As Object
        Dim TmpColl As Collection
        Dim TmpColl_Item As ClsVObjDataField
        Dim I As Long
        SetHTMLPageClassDataToString = False
        If HTMLPageAttributesString = "" Or HTMLPageAttributesString = "NoData" Then
            Exit Function
        End If
        UnpackedString = Split(HTMLPageAttributesString, HTMLPageAttributesItemSplitter)
        Dim Version As Double
        TmpColl = New Collection
        ' If the input has no "<HPIS>", UBound is 0 and the loop never runs. Every lookup below
        ' then fails and is skipped.
        For I = 1 To UBound(UnpackedString)
            itmString = Split(UnpackedString(I), HTMLPageAttributesItemNameValueSplitter)
            TmpColl_Item = New ClsVObjDataField
            TmpColl_Item.FieldName = itmString(0)
            TmpColl_Item.FieldValue = itmString(1)
            ' Records are keyed by name, so their order in the string does not matter. A repeated
            ' name makes Add fail, and the first occurrence is kept.
            TmpColl.Add(TmpColl_Item, TmpColl_Item.FieldName)
            TmpColl_Item = Nothing
        Next I
        
        ' Mid from position 2 drops the leading "V", so "V1.00" becomes "1.00" before conversion
        ' to a Double.
        Version = Mid(TmpColl("PPP_ClsHTMLPageAttributes_Data").FieldValue, 2)
        
        Me.HTML_OutPutDir = TmpColl("HTML_OutPutDir").FieldValue
        Me.HTML_OutPutFileName = TmpColl("HTML_OutPutFileName").FieldValue
        Me.HTML_Header = TmpColl("HTML_Header").FieldValue
        Me.HTML_BodyHeader = TmpColl("HTML_BodyHeader").FieldValue
        Me.HTML_BodyFotter = TmpColl("HTML_BodyFotter").FieldValue
        
        SetHTMLPageClassDataToString = True
        Exit Function
' Each error resumes at the statement after the one that failed, so the routine never stops early
' once the empty-text check is passed.
L0:
        Resume Next
    End Function

End Class
