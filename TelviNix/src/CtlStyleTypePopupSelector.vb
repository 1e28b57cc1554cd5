''' <summary>
''' Caption plus a preview of the selected style type. The preview and the arrow button drop down a
''' menu of the types the style editor has panels for; a pick raises NewStyleTypeSelected.
''' </summary>
Public Class CtlStyleTypePopupSelector

    ''' <summary>
    ''' Raised only when the user picks a type other than the selected one, never by setting
    ''' SelectedStyleType from code.
    ''' </summary>
    Public Event NewStyleTypeSelected(ByVal NewSelectedStyleType As PosStyleType)

    Private l_SelectedStyleType As PosStyleType = PosStyleType.PosStyleType_SolidColor

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Each menu item carries the type it selects.
        MenuSolidColor.Tag = PosStyleType.PosStyleType_SolidColor
        MenuGradient.Tag = PosStyleType.PosStyleType_Custom_Gradient
        MenuPattern.Tag = PosStyleType.PosStyleType_Custom_Pattern
        MenuImage.Tag = PosStyleType.PosStyleType_Custom_Image
        RefreshView()
    End Sub

    Public Property Caption() As String
        Get
            Return LblCaption.Text
        End Get
        Set(ByVal value As String)
            LblCaption.Text = value
        End Set
    End Property

    Public Property SplitterDistance() As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(ByVal value As Integer)
            SplitContainer1.SplitterDistance = value
        End Set
    End Property

    Public Property SelectedStyleType() As PosStyleType
        Get
            Return l_SelectedStyleType
        End Get
        Set(ByVal value As PosStyleType)
            l_SelectedStyleType = value
            RefreshView()
        End Set
    End Property

    ''' <summary>
    ''' The preview shows the image of the matching menu item and that item is checked. A type with
    ''' no item (such as Transparent) leaves the preview empty.
    ''' </summary>
    Private Sub RefreshView()
        Pic1.Image = Nothing
        For Each l_Item As ToolStripMenuItem In MenuStyleTypes.Items
            l_Item.Checked = (CType(l_Item.Tag, PosStyleType) = l_SelectedStyleType)
            If l_Item.Checked Then Pic1.Image = l_Item.Image
        Next
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
        MenuStyleTypes.Show(Pic1, New Point(0, Pic1.Height))
    End Sub

    Private Sub MenuStyleType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSolidColor.Click, MenuGradient.Click, MenuPattern.Click, MenuImage.Click
        Dim l_NewStyleType As PosStyleType = CType(CType(sender, ToolStripMenuItem).Tag, PosStyleType)
        If l_NewStyleType = l_SelectedStyleType Then Exit Sub
        SelectedStyleType = l_NewStyleType
        RaiseEvent NewStyleTypeSelected(l_NewStyleType)
    End Sub

End Class
