Partial Friend Class StyleDeleteForm

#Region " Private Members "

	Private m_snLastDpi As Single
	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer
	''' <summary>
	''' Public field, so any code holding the form can read or replace this list.
	''' </summary>
	Public lstDeletedStyles As List(Of String)

	Private m_oDtsStyles As DataSet

	''' <summary>The columns of the style table that name a style and mark a factory style.</summary>
	Private Const COL_NAME As String = "Name"
	Private Const COL_FACTORY As String = "Factory"

#End Region

	''' <summary>
	''' Lists the user's page styles of oDtsStyles; those deleted here are named in lstDeletedStyles
	''' once OK is pressed, and the caller removes them.
	''' </summary>
	Public Sub New(ByVal oDtsStyles As DataSet)
		InitializeComponent()
		m_oDtsStyles = oDtsStyles
		lstDeletedStyles = New List(Of String)
	End Sub

	Private Sub StyleDeleteForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
		If m_oDtsStyles Is Nothing OrElse m_oDtsStyles.Tables.Count = 0 OrElse Not m_oDtsStyles.Tables(0).Columns.Contains(COL_NAME) Then Return
		Dim oTable As DataTable = m_oDtsStyles.Tables(0)
		For Each oRow As DataRow In oTable.Rows
			' Factory styles can't be deleted.
			If oTable.Columns.Contains(COL_FACTORY) AndAlso Not oRow.IsNull(COL_FACTORY) AndAlso CBool(oRow(COL_FACTORY)) Then Continue For
			Me.lsbStyles.Items.Add(CStr(oRow(COL_NAME)))
		Next
		Me.DeleteButton.Enabled = False
	End Sub

	Private Sub lsbStyles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbStyles.SelectedIndexChanged
		Me.DeleteButton.Enabled = (Me.lsbStyles.SelectedIndex >= 0)
	End Sub

	Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
		If Me.lsbStyles.SelectedIndex < 0 Then Return
		m_lstPending.Add(CStr(Me.lsbStyles.SelectedItem))
		Me.lsbStyles.Items.RemoveAt(Me.lsbStyles.SelectedIndex)
	End Sub

	''' <summary>The styles deleted in the list, handed on only by OK.</summary>
	Private ReadOnly m_lstPending As New List(Of String)

	Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
		lstDeletedStyles.AddRange(m_lstPending)
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

End Class
