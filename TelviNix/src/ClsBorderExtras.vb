''' <summary>
''' Holds clipping insets for the four edges of a parent object as percentages of its width and
''' height, and converts them to and from absolute units. The ABS setters clamp an absolute inset to
''' at most 49% of the parent size and store it as a percentage, while the getters scale it back by
''' the current size. When the parent width or height is negative, the _WithFlip getters return the
''' opposite edge's inset as a positive distance. Clone copies the state, and GetClassDataToString
''' and SetClassDataFromString carry the same six values through a delimited text record.
''' </summary>
Public Class ClsBorderExtras

    ''' <summary>
    ''' In the text record the value splitter joins a field name to its value, and the item splitter
    ''' ends each field.
    ''' </summary>
    Private Const ClsBorderExtras_InfoStringItemSplitter = "<CBREXT_ITM>"
    Private Const ClsBorderExtras_InfoStringValueSplitter = "<CBREXT_VAL>"

    ''' <summary>
    ''' Parent size in absolute units. It may be negative, and the _WithFlip getters treat that as a
    ''' mirrored object.
    ''' </summary>
    Public ParentObjWi As Double
    Public ParentObjHe As Double
    ''' <summary>
    ''' Insets as percentages of the parent size. The ABS setters keep each one between 0 and 49, so
    ''' two opposite insets together stay below 100%.
    ''' </summary>
    Public Cliping_BorderLeftPre As Double
    Public Cliping_BorderRightPre As Double
    Public Cliping_BorderTopPre As Double
    Public Cliping_BorderBottomPre As Double

    ''' <summary>ABS bounds if WI go negative i must mirror value</summary>
    Public ReadOnly Property Cliping_BorderLeftABS_WithFlip() As Double

        Get

            If ParentObjWi > 0 Then
                Cliping_BorderLeftABS_WithFlip = Cliping_BorderLeftPre / 100 * ParentObjWi
            Else
                ' With a negative width the edges are mirrored, so the left inset comes from the
                ' right percentage. Example: width -200 and right 30% give |30/100*-200| = 60.
                Cliping_BorderLeftABS_WithFlip = Math.Abs(Cliping_BorderRightPre / 100 * ParentObjWi)
            End If

        End Get

    End Property

    Public Property Cliping_BorderLeftABS() As Double
        Get

            ' The result carries the sign of the width: 10% of -200 is -20.
            Cliping_BorderLeftABS = Cliping_BorderLeftPre / 100 * ParentObjWi

        End Get
        Set(ByVal value As Double)

            ' Clamping follows the sign of the width. At width 200, a value of 150 becomes 98 and
            ' is stored as 49%. At width -200, a value of -150 becomes -98, and -98/-200*100 again
            ' stores 49%.
            If ParentObjWi > 0 Then
                If value < 0 Then value = 0
                If value > 0.49 * ParentObjWi Then value = 0.49 * ParentObjWi
            Else
                If value > 0 Then value = 0
                If value < 0.49 * ParentObjWi Then value = 0.49 * ParentObjWi
            End If

            Cliping_BorderLeftPre = value / ParentObjWi * 100
        End Set
    End Property

    ''' <summary>ABS bounds if WI go negative i must mirror value</summary>
    Public ReadOnly Property Cliping_BorderRightABS_WithFlip() As Double

        Get

            If ParentObjWi > 0 Then
                Cliping_BorderRightABS_WithFlip = Cliping_BorderRightPre / 100 * ParentObjWi
            Else
                Cliping_BorderRightABS_WithFlip = Math.Abs(Cliping_BorderLeftPre / 100 * ParentObjWi)
            End If

        End Get

    End Property

    Public Property Cliping_BorderRightABS() As Double
        Get

            Cliping_BorderRightABS = Cliping_BorderRightPre / 100 * ParentObjWi

        End Get
        Set(ByVal value As Double)

            If ParentObjWi > 0 Then
                If value < 0 Then value = 0
                If value > 0.49 * ParentObjWi Then value = 0.49 * ParentObjWi
            Else
                If value > 0 Then value = 0
                If value < 0.49 * ParentObjWi Then value = 0.49 * ParentObjWi
            End If

            Cliping_BorderRightPre = value / ParentObjWi * 100
        End Set
    End Property

    ''' <summary>ABS bounds if WI go negative i must mirror value</summary>
    Public ReadOnly Property Cliping_BorderBottomABS_WithFlip() As Double

        Get

            If ParentObjHe > 0 Then
                Cliping_BorderBottomABS_WithFlip = Cliping_BorderBottomPre / 100 * ParentObjHe
            Else
                Cliping_BorderBottomABS_WithFlip = Math.Abs(Cliping_BorderTopPre / 100 * ParentObjHe)
            End If

        End Get

    End Property

    Public Property Cliping_BorderBottomABS() As Double
        Get

            Cliping_BorderBottomABS = Cliping_BorderBottomPre / 100 * ParentObjHe

        End Get
        Set(ByVal value As Double)

            ' Uses the same clamping as the width setters, applied to the height.
            If ParentObjHe > 0 Then
                If value < 0 Then value = 0
                If value > 0.49 * ParentObjHe Then value = 0.49 * ParentObjHe
            Else
                If value > 0 Then value = 0
                If value < 0.49 * ParentObjHe Then value = 0.49 * ParentObjHe
            End If

            Cliping_BorderBottomPre = value / ParentObjHe * 100
        End Set
    End Property

    ''' <summary>ABS bounds if HE go negative i must mirror value</summary>
    Public ReadOnly Property Cliping_BorderTopABS_WithFlip() As Double

        Get

            If ParentObjHe > 0 Then
                Cliping_BorderTopABS_WithFlip = Cliping_BorderTopPre / 100 * ParentObjHe
            Else
                ' Top and bottom swap when the height is negative, in the same way as left and
                ' right do for the width.
                Cliping_BorderTopABS_WithFlip = Math.Abs(Cliping_BorderBottomPre / 100 * ParentObjHe)
            End If

        End Get

    End Property

    Public Property Cliping_BorderTopABS() As Double
        Get

            Cliping_BorderTopABS = Cliping_BorderTopPre / 100 * ParentObjHe


        End Get
        Set(ByVal value As Double)

            If ParentObjHe > 0 Then
                If value < 0 Then value = 0
                If value > 0.49 * ParentObjHe Then value = 0.49 * ParentObjHe
            Else
                If value > 0 Then value = 0
                If value < 0.49 * ParentObjHe Then value = 0.49 * ParentObjHe
            End If

            Cliping_BorderTopPre = value / ParentObjHe * 100
        End Set
    End Property

    Public Sub Clone(ByRef l_ClsBorderExtras As ClsBorderExtras)
        Dim i As ClsBorderExtras
        ' The caller's reference is cleared and then pointed at a new instance, so the caller gets
        ' its own copy of the six Double fields.
        l_ClsBorderExtras = Nothing
        i = New ClsBorderExtras

        i.ParentObjWi = ParentObjWi
        i.ParentObjHe = ParentObjHe
        i.Cliping_BorderLeftPre = Cliping_BorderLeftPre
        i.Cliping_BorderRightPre = Cliping_BorderRightPre
        i.Cliping_BorderTopPre = Cliping_BorderTopPre
        i.Cliping_BorderBottomPre = Cliping_BorderBottomPre

        l_ClsBorderExtras = i
        i = Nothing
    End Sub

    Public Function GetClassDataToString() As String


        ' The record starts with a header built from the class name and both delimiters. Each
        ' field then follows as name, value splitter, value and item splitter, and the last field
        ' also gets an item splitter.
        GetClassDataToString = MdlMain.CreatePPPInfoStrHeader("ClsBorderExtrasData", 1, ClsBorderExtras_InfoStringItemSplitter, ClsBorderExtras_InfoStringValueSplitter)
        ' Numbers are turned into text by & and read back by CDbl, and both use the current
        ' culture's number format.
        GetClassDataToString = GetClassDataToString & "ParentObjWi" & ClsBorderExtras_InfoStringValueSplitter & ParentObjWi & ClsBorderExtras_InfoStringItemSplitter
        GetClassDataToString = GetClassDataToString & "ParentObjHe" & ClsBorderExtras_InfoStringValueSplitter & ParentObjHe & ClsBorderExtras_InfoStringItemSplitter
        GetClassDataToString = GetClassDataToString & "Cliping_BorderLeftPre" & ClsBorderExtras_InfoStringValueSplitter & Cliping_BorderLeftPre & ClsBorderExtras_InfoStringItemSplitter
        GetClassDataToString = GetClassDataToString & "Cliping_BorderRightPre" & ClsBorderExtras_InfoStringValueSplitter & Cliping_BorderRightPre & ClsBorderExtras_InfoStringItemSplitter
        GetClassDataToString = GetClassDataToString & "Cliping_BorderTopPre" & ClsBorderExtras_InfoStringValueSplitter & Cliping_BorderTopPre & ClsBorderExtras_InfoStringItemSplitter
        GetClassDataToString = GetClassDataToString & "Cliping_BorderBottomPre" & ClsBorderExtras_InfoStringValueSplitter & Cliping_BorderBottomPre & ClsBorderExtras_InfoStringItemSplitter

    End Function

    Public Sub SetClassDataFromString(ByVal l_InfoStr As String)

        Dim tmpCollA As Collection

        ' The parsed fields are looked up by name below, so all six names written by
        ' GetClassDataToString must be present. Collection.Item throws on a missing key.
        MdlMain.PharsePPP_INFO_STRING(l_InfoStr, tmpCollA)

        ' Values go straight into the percentage fields, without the clamping that the ABS setters
        ' apply.
        ParentObjWi = CDbl(tmpCollA.Item("ParentObjWi").FieldValue)
        ParentObjHe = CDbl(tmpCollA.Item("ParentObjHe").FieldValue)
        Cliping_BorderLeftPre = CDbl(tmpCollA.Item("Cliping_BorderLeftPre").FieldValue)
        Cliping_BorderRightPre = CDbl(tmpCollA.Item("Cliping_BorderRightPre").FieldValue)
        Cliping_BorderTopPre = CDbl(tmpCollA.Item("Cliping_BorderTopPre").FieldValue)
        Cliping_BorderBottomPre = CDbl(tmpCollA.Item("Cliping_BorderBottomPre").FieldValue)

    End Sub

End Class
