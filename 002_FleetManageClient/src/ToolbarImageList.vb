''' <summary>
''' ImageList1 of frm_EditBase: the toolbar's image list, with the two members the edit forms' designers
''' use (ImageStream, Images). It starts with 18 blank 16x16 slots, one for each image the forms name
''' with Images.SetKeyName, and keeps them when a form's resources hold no image stream (an ImageList
''' given ImageStream = Nothing is emptied, and SetKeyName then fails).
''' </summary>
Public Class ToolbarImageList
    Inherits System.ComponentModel.Component

    Private ReadOnly m_List As New ImageList

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New()
        container.Add(Me)
        For i As Integer = 1 To 18
            m_List.Images.Add(New Bitmap(16, 16))
        Next
    End Sub

    Public ReadOnly Property Images() As ImageList.ImageCollection
        Get
            Return m_List.Images
        End Get
    End Property

    Public Property ImageStream() As ImageListStreamer
        Get
            Return m_List.ImageStream
        End Get
        Set(ByVal value As ImageListStreamer)
            If value IsNot Nothing Then m_List.ImageStream = value
        End Set
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then m_List.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
