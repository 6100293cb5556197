' Holds the settings form's shared state: a CatManager, a list of rig definitions, two Segoe UI
' fonts the form owns, a 250 ms timer and fields tracking memory channel selection. Dispose
' releases the designer components and both fonts before handing off to the base form.
Partial Public Class Settings
    Inherits System.Windows.Forms.Form

    Private isLoading As Boolean = False
    Private isVisualLoading As Boolean = True
    Private Cat As New CatManager

    Private rigs As New List(Of RigDefinition)()

    ''' <summary>
    ''' These fonts are disposed with the form, so controls that outlive it must not keep using
    ''' them.
    ''' </summary>
    Private ReadOnly StandardFont As Font = New Font("Segoe UI", 10, FontStyle.Regular)
    Private ReadOnly BoldFont As Font = New Font("Segoe UI", 10, FontStyle.Bold)

    ''' <summary>
    ''' Interval is in milliseconds; the timer is not started here.
    ''' </summary>
    Private ReadOnly tmrQACSave As New System.Windows.Forms.Timer With {
        .Interval = 250
    }


    ''' <summary>
    ''' The selection fields and tbwMemoryIndex start at -1, a value no zero-based index takes.
    ''' </summary>
    Private selectedTBWMainMemoryChannel As Integer = -1
    Private selectedTBWMemoryChannel2 As Integer = -1
    Private selectedTBWMemoryChannel3 As Integer = -1

    Private tbwUsedMemoryChannels As New List(Of Integer)
    Private tbwMemoryIndex As Integer = -1
    Private tbwMemoryChangeInternal As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' Fonts are freed only when disposing is True, not during finalization.
            If disposing Then
                StandardFont.Dispose()
                BoldFont.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if releasing components or fonts
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
