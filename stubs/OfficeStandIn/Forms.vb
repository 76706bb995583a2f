' Stand-in for the Microsoft Forms 2.0 CommandButton ActiveX control's wrapper, which is not on
' these machines: a Windows Forms button that raises ClickEvent when clicked. MS Forms' binary
' OcxState can't be read here, so the button shows its Name as its caption.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AxMicrosoft.Vbe.Interop.Forms
    Public Class AxCommandButton
        Inherits Button
        Implements ISupportInitialize
        Public Property OcxState As AxHost.State
        Public Event ClickEvent As EventHandler

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Text = Name
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent ClickEvent(Me, e)
        End Sub
    End Class
End Namespace
