' Empty form type that adds no members of its own to Form.
Option Strict Off
Option Explicit On
Friend Class DA_ProgrammIcon
	Inherits System.Windows.Forms.Form
End Class
