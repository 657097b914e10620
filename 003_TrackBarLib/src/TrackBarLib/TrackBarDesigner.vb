' Empty ControlDesigner subclass: design-time behaviour is all inherited, and every caller must
' hold full trust.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Namespace TrackBarLib
	<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> Public Class TrackBarDesigner
		Inherits System.Windows.Forms.Design.ControlDesigner


	End Class
End Namespace
