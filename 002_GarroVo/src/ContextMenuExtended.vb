#Region "Contextmenu inherited class with properly working Tooltip management"

''' <summary>
''' Context menu inherited class with properly working Tooltip management.
''' </summary>
Friend Class CustomContextMenu

    Inherits ContextMenuStrip

#Region "Class instance"

    Private mouseOverItem As ToolStripItem
    Private mouseOverPoint As Point
    Private tipTimer As Timer

    ''' <summary>
    ''' Tooltip object
    ''' </summary>
    Public WithEvents ToolTipControl As ToolTip

    Public ToolTipInterval As Integer
    Public ToolTipShowUp As Boolean

#End Region 'Class instance

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>A menu that its container (the form's components) disposes with itself.</summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

#Region " Class Attributes "

    Private WithEvents m_oOverFlow As ToolStripDropDown
    Private WithEvents m_sTip As String
    Private m_oBaseControl As Control

    ''' <summary>
    ''' OverflowEntry is a structure, so changing a field on an element read from this list changes
    ''' only a copy; write the element back to keep the change.
    ''' </summary>
    Private m_lstOverFlow As List(Of OverflowEntry)
    Private m_bShowing As Boolean

    ''' <summary>
    ''' Reflects m_bShowing only; it does not query the window.
    ''' </summary>
    Public ReadOnly Property IsShowing() As Boolean
        Get
            Return m_bShowing
        End Get
    End Property

#End Region 'Class Attributes

#Region " Class Structs "

    Private Structure OverflowEntry
        Dim Item As ToolStripItem
        Dim ToolTip As String
    End Structure

#End Region 'Class Structs

End Class

#End Region
