Option Strict Off
Option Explicit On

Partial Public Class Make_Cristal
	Inherits System.Windows.Forms.Form

	'Requise par le Concepteur Windows Form
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Upper bounds 50,3 give 51 rows by 4 columns; every cell starts as Nothing.
	''' </summary>
	Dim WX(,) As Object = New Object(50,3) {}, WY(,) As Object = New Object(50,3) {}, WZ(,) As Object = New Object(50,3) {}

	Public Sub New()
		InitializeComponent()
	End Sub

	'Form remplace la méthode Dispose pour nettoyer la liste des composants.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' components is Nothing when the designer created none.
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

End Class
