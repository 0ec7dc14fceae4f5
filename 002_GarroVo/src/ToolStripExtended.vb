#Region "Toolstrip inherited class with properly working Tooltip"

''' <summary>
''' Toolstrip inherited class with properly working Tooltip.
''' </summary>
Friend Class CustomToolStrip

    Inherits ToolStrip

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

    ''' <summary>
    ''' ToolStrip has more than one constructor without arguments; this one takes the plain one.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region " Class Properties "

    Private WithEvents m_oOverFlow As ToolStripDropDown
    Private WithEvents m_sTip As String
    Private m_oBaseControl As Control

    ''' <summary>
    ''' OverflowEntry is a structure, so changing a field on an element read from this list changes
    ''' only a copy; write the element back to keep the change.
    ''' </summary>
    Private m_lstOverFlow As List(Of OverflowEntry)

#End Region 'Class Properties

#Region " Class Structs "

    ''' <summary>
    ''' Represents a ToolStripItem and its associated Tooltip
    ''' </summary>
    Private Structure OverflowEntry
        Dim Item As ToolStripItem
        Dim ToolTip As String
    End Structure

#End Region 'Class Structs

End Class

#End Region
