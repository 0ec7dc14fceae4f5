' A TrackBar that adds one extended window style when its handle is created, and offers a
' write-only ScrollInterval that moves the thumb and sets a flag.
Imports System.Windows.Forms
Imports System.ComponentModel

Friend Class AutoScrollTrackBar
	Inherits System.Windows.Forms.TrackBar

	Private WithEvents m_oTmr As Timer

	Public Event TimedScroll As TimedScrollHandler

	Private m_bHodldTimedEvent As Boolean

	Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
		Get
			Dim cpParams As System.Windows.Forms.CreateParams = MyBase.CreateParams
			' Or keeps every extended style the base TrackBar asks for and adds only this bit.
			cpParams.ExStyle = cpParams.ExStyle Or &H2000000
			Return cpParams
		End Get
	End Property

	Public WriteOnly Property ScrollInterval() As Integer
		Set(ByVal value As Integer)
			Me.Value = value
			Me.m_bHodldTimedEvent = True
		End Set
	End Property

	Public Delegate Sub TimedScrollHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
