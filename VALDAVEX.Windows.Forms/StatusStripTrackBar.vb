' Hosts a TrackBar as a ToolStrip item that the designer offers on StatusStrip and ToolStrip, and
' exposes the hosted control through the TrackBar property. The parameterless constructor creates
' the TrackBar and the components container; the container overload chains to it and then
' registers the item. The overrides for subscribing to control events only pass through to the
' base.
Imports System.ComponentModel
Imports System.Windows.Forms.Design

<ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.StatusStrip Or ToolStripItemDesignerAvailability.ToolStrip)> _
Public Class StatusStripTrackBar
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
        MyBase.New(New TrackBar)
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Hidden from the property grid and not serialized, since the hosted TrackBar is created by
    ''' the constructor.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public ReadOnly Property TrackBar() As TrackBar
        Get
            Return DirectCast(Me.Control, TrackBar)
        End Get
    End Property

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New Container
    End Sub

    ''' <summary>
    ''' Only the base subscription runs, so TrackBar-specific events such as Scroll are reached
    ''' through the TrackBar property.
    ''' </summary>
    Protected Overrides Sub OnSubscribeControlEvents(ByVal c As System.Windows.Forms.Control)
        MyBase.OnSubscribeControlEvents(c)
    End Sub

    Protected Overrides Sub OnUnsubscribeControlEvents(ByVal c As System.Windows.Forms.Control)
        MyBase.OnUnsubscribeControlEvents(c)
    End Sub
End Class
