' Converts between .NET Image objects and OLE IPictureDisp pictures by deriving from AxHost, which
' makes its protected shared conversion helpers available to subclasses.
Imports System.Drawing
Imports System.Windows.Forms.AxHost
Imports System

Public Class Imagetopicture
    Inherits System.Windows.Forms.AxHost

    ''' <summary>
    ''' AxHost has no parameterless constructor and needs a CLSID string.
    ''' </summary>
    Public Sub New()

        'Llamada necesaria para COM.
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    Public Shared Function ImageToIPicture(ByVal Image As System.Drawing.Image) As _
    stdole.IPictureDisp
        Return CType(GetIPictureFromPicture(Image), stdole.IPictureDisp)
    End Function

    Public Shared Function IPictureToImage(ByVal Image As stdole.IPictureDisp) As System.Drawing.Image
        Return GetPictureFromIPicture(Image)
    End Function
End Class
