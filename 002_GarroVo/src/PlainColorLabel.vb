' A Label that hides BackColor and ForeColor from the designer, the property grid and code
' completion; both setters ignore every value, so both colours read whatever the base Label holds.
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' A simple label used to display a single color.
''' </summary>
Partial Friend Class PlainColorLabel
    Inherits System.Windows.Forms.Label

    ''' <summary>
    ''' Hidden serialization stops the designer from writing an assignment that the empty setter
    ''' would drop.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
   <Browsable(False)> _
   <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
   Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property

End Class
