Imports System.IO

''' <summary>
''' The registration file: loads it from its path, creating it when missing; each update writes it.
''' </summary>
Public Class MyXml
    Private ReadOnly xmlPath As String
    ''' <summary>
    ''' Callers read this element directly. Only the Update methods write changes back to disk.
    ''' </summary>
    Public myXElem As XElement

    ''' <summary>
    ''' A missing file gets its folder created and is written at once. It has five elements, all
    ''' empty except PurchPeriod at 0, and the last is named by RegTry.prodIdName.
    ''' </summary>
    Public Sub New(ByVal path As String)
        xmlPath = path
        If File.Exists(xmlPath) Then
            myXElem = XElement.Load(xmlPath)
        Else
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(xmlPath))
            myXElem = New XElement("Registration",
                                   New XElement("SerialNumber", ""),
                                   New XElement("Miscellaneous", ""),
                                   New XElement("RegTime", ""),
                                   New XElement("PurchPeriod", 0),
                                   New XElement(RegTry.prodIdName, ""))
            myXElem.Save(xmlPath)
        End If
    End Sub

    Public Sub UpdateMyXmlFileSerialNum(ByVal serialNum As String)
        UpdateMyXmlFile("SerialNumber", serialNum)
    End Sub

    Public Sub UpdateMyXmlFileMisc(ByVal misc As String)
        UpdateMyXmlFile("Miscellaneous", misc)
    End Sub

    Public Sub UpdateMyXmlFileRegTime(ByVal regTime As String)
        UpdateMyXmlFile("RegTime", regTime)
    End Sub

    Public Sub UpdateMyXmlFilePurchPeriod(ByVal purchPeriod As Integer)
        UpdateMyXmlFile("PurchPeriod", purchPeriod)
    End Sub

    Public Sub UpdateMyXmlFileProdId(ByVal prodId As String)
        UpdateMyXmlFile(RegTry.prodIdName, prodId)
    End Sub

    ''' <summary>
    ''' SetElementValue adds the element when it is missing. Every update rewrites the whole file,
    ''' so a value such as 365 is saved as the text "365".
    ''' </summary>
    Private Sub UpdateMyXmlFile(ByVal name As String, ByVal value As Object)
        myXElem.SetElementValue(name, value)
        myXElem.Save(xmlPath)
    End Sub
End Class
