' Stand-in for the common-controls status bar ActiveX (AxComctlLib.AxStatusBar), which can't be had
' here: a Windows Forms StatusBar with two panels. SimpleText shows in the first panel, so that it and
' the second panel's text are both visible; Panels.ControlDefault(i) counts from 1.
Imports System.Windows.Forms

Namespace AxComctlLib

    Public Class AxStatusBar
        Inherits StatusBar
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State

        Private ReadOnly panelList As StatusBarPanels

        Public Sub New()
            ShowPanels = True
            MyBase.Panels.Add(New StatusBarPanel With {.AutoSize = StatusBarPanelAutoSize.Spring})
            MyBase.Panels.Add(New StatusBarPanel With {.AutoSize = StatusBarPanelAutoSize.Contents})
            panelList = New StatusBarPanels(MyBase.Panels)
        End Sub

        Public Shadows Property SimpleText As String
            Get
                Return MyBase.Panels(0).Text
            End Get
            Set(ByVal value As String)
                MyBase.Panels(0).Text = value
            End Set
        End Property

        Public Shadows ReadOnly Property Panels As StatusBarPanels
            Get
                Return panelList
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

    Public Class StatusBarPanels

        Private ReadOnly panels As StatusBar.StatusBarPanelCollection

        Public Sub New(ByVal panels As StatusBar.StatusBarPanelCollection)
            Me.panels = panels
        End Sub

        Public ReadOnly Property ControlDefault(ByVal index As Integer) As StatusBarPanel
            Get
                Return panels(index - 1)
            End Get
        End Property

    End Class

End Namespace
