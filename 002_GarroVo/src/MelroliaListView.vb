Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' A listview which paints a label when there are no items
'''  in it.
''' </summary>
Partial Public Class MelroliaListView
	Inherits System.Windows.Forms.ListView

    ''' <summary>
    ''' Starts as Nothing; the setter stores any value without checks.
    ''' </summary>
    Private _EmptyText As String

    'Const
	Private Const WM_PAINT As Int32 = 15

    ''' <summary>
    ''' Get or Set the text that shows up when the list has no items in it..
    ''' </summary>
	<Description("Get or Set the text that shows up when the list has no items in it."), _
	 Category("Layout")> _
	Public Property EmptyText() As System.String
        Get
            Return Me._EmptyText
        End Get
        Set(ByVal value As System.String)
            Me._EmptyText = value
        End Set
    End Property

	''' <summary>
	''' Default constructor for the custom control.
	''' </summary>
	Public Sub New()
		MyBase.New()
		' Passing False clears these styles, so the native list view keeps doing its own painting
		' and buffering.
		Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.Selectable Or ControlStyles.ResizeRedraw Or _
			ControlStyles.UserPaint Or ControlStyles.ContainerControl, False)
	End Sub

End Class
