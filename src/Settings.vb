' Declares the Settings form's fields: a checkbox, a BindingList of QACTestFunction entries, and a
' separate plain List of them.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Settings
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cbDNRAlwaysOn As CheckBox

    ''' <summary>
    ''' BindingList raises ListChanged on add or remove, so controls bound to it refresh; the plain
    ''' List below does not.
    ''' </summary>
    Dim qacTestFunctions As BindingList(Of QACTestFunction)
    Dim allQACTestFunctions As List(Of QACTestFunction)
End Class
