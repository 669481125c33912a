' Hosts a standard Button as a ToolStrip item that the designer offers on StatusStrip and
' ToolStrip, and exposes the hosted control through the Button property. Both constructors create
' the Button; the overload taking a container also adds the item to it, so the container disposes
' it with its other components.
Imports System.ComponentModel

<System.Windows.Forms.Design.ToolStripItemDesignerAvailabilityAttribute(System.Windows.Forms.Design.ToolStripItemDesignerAvailability.StatusStrip _
Or System.Windows.Forms.Design.ToolStripItemDesignerAvailability.ToolStrip)> _
Public Class StatusStripButton
    Inherits System.Windows.Forms.ToolStripControlHost

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As IContainer)
        MyClass.New()
        If Not container Is Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(New System.Windows.Forms.Button())
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposes the components container made in InitializeComponent; the base call sits in
            ' Finally so it runs even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public ReadOnly Property Button() As System.Windows.Forms.Button
        Get
            ' Control holds the Button passed to the base constructor, so the cast matches what
            ' was hosted.
            Return DirectCast(Me.Control, System.Windows.Forms.Button)
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New Container
    End Sub

End Class
