' Offers the same Visible property as Antre around a panel that nothing here creates, so the
' constructor and Dispose do no work.
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Public Class UserLogon

    Private MainPanel As Panel

    Public Sub New(ByVal Parent As Control)

    End Sub
    Public Sub Dispose()

    End Sub
#Region "Properties"
    ''' <summary>
    ''' While MainPanel is Nothing, get returns True and set is ignored.
    ''' </summary>
    Public Property Visible As Object
        Get
            If Not MainPanel Is Nothing Then Return MainPanel.Visible
            Return True
        End Get
        Set(ByVal value As Object)
            If Not MainPanel Is Nothing Then MainPanel.Visible = value
        End Set
    End Property
#End Region

End Class
