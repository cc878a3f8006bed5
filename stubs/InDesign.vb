' Stand-in for the desktop-publishing host program, which can't be had here. It is not the host:
' it keeps the preferences and documents that Form1 sets and prints one line for each PDF page
' placed, so that a run shows what was laid out. Only the members that Form1 calls are here.
Imports System.Runtime.InteropServices

Namespace InDesign

    Public Enum idMeasurementUnits
        idPoints = 1
        idMillimeters = 2
    End Enum

    Public Enum idRulerOrigin
        idSpreadOrigin = 1
        idPageOrigin = 2
    End Enum

    Public Enum idPDFCrop
        idCropContent = 1
        idCropMedia = 2
    End Enum

    ''' <summary>
    ''' The running host. Every instance that CreateObject makes reaches the same preferences and
    ''' documents, as every call reaches the one host program.
    ''' </summary>
    <ProgId("InDesign.Application.CS")>
    Public Class Application
        Private Shared ReadOnly myViewPreferences As New ViewPreference
        Private Shared ReadOnly myMarginPreferences As New MarginPreference
        Friend Shared ReadOnly myPDFPlacePreferences As New PDFPlacePreference
        Private Shared ReadOnly myDocuments As New Documents

        Public ReadOnly Property ViewPreferences() As ViewPreference
            Get
                Return myViewPreferences
            End Get
        End Property

        Public ReadOnly Property MarginPreferences() As MarginPreference
            Get
                Return myMarginPreferences
            End Get
        End Property

        Public ReadOnly Property PDFPlacePreferences() As PDFPlacePreference
            Get
                Return myPDFPlacePreferences
            End Get
        End Property

        Public ReadOnly Property Documents() As Documents
            Get
                Return myDocuments
            End Get
        End Property

        ''' <summary>The last document added.</summary>
        Public ReadOnly Property ActiveDocument() As Document
            Get
                Return myDocuments.list(myDocuments.list.Count - 1)
            End Get
        End Property
    End Class

    Public Class ViewPreference
        Public Property HorizontalMeasurementUnits As idMeasurementUnits = idMeasurementUnits.idPoints
        Public Property VerticalMeasurementUnits As idMeasurementUnits = idMeasurementUnits.idPoints
        Public Property RulerOrigin As idRulerOrigin = idRulerOrigin.idSpreadOrigin
    End Class

    Public Class MarginPreference
        Public Property Top As Double = 12.7
        Public Property Bottom As Double = 12.7
        Public Property Left As Double = 12.7
        Public Property Right As Double = 12.7
    End Class

    Public Class PDFPlacePreference
        Public Property PDFCrop As idPDFCrop = idPDFCrop.idCropContent
        Public Property TransparentBackground As Boolean = True
        Public Property PageNumber As Integer = 1
    End Class

    Public Class Documents
        Friend ReadOnly list As New List(Of Document)

        Public Function Add() As Document
            Dim newDocument As New Document
            list.Add(newDocument)
            Return newDocument
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property DocumentPreferences As New DocumentPreference
        Public ReadOnly Property Pages As New Pages(Me)
    End Class

    Public Class DocumentPreference
        Public Property AllowPageShuffle As Boolean = False
        Public Property PagesPerDocument As Integer = 1
        Public Property PageHeight As Double = 297
        Public Property PageWidth As Double = 210
    End Class

    ''' <summary>The document has as many pages as its PagesPerDocument.</summary>
    Public Class Pages
        Private ReadOnly myDocument As Document

        Friend Sub New(ByVal document As Document)
            myDocument = document
        End Sub

        ''' <summary>Page n, counted from 1. A page that isn't there fails.</summary>
        Public Function Item(ByVal n As Integer) As Page
            If n < 1 Or n > myDocument.DocumentPreferences.PagesPerDocument Then
                Throw New ArgumentOutOfRangeException("n", n, "The document has no such page.")
            End If
            Return New Page(n)
        End Function
    End Class

    Public Class Page
        Private ReadOnly myNumber As Integer

        Friend Sub New(ByVal number As Integer)
            myNumber = number
        End Sub

        ''' <summary>
        ''' Places the PDF page that PDFPlacePreferences.PageNumber names now, at x = point(0),
        ''' y = point(1) in the document's units.
        ''' </summary>
        Public Sub Place(ByVal file As String, ByVal point As Object)
            Console.WriteLine("page {0}: {1} page {2} at {3},{4}", myNumber, file,
                              Application.myPDFPlacePreferences.PageNumber, point(0), point(1))
        End Sub
    End Class

End Namespace
