' Bundles what the print job needs into one object for the background worker: section choices,
' images, text boxes, timestamp and document.
Imports System.Drawing.Printing

Friend Class WorkerArguments
    Friend Satellite As Boolean
    Friend Surface As Boolean
    Friend Press500 As Boolean
    Friend WindAndSeaNorth As Boolean
    Friend WindAndSeaBaltic As Boolean
    Friend WindAndSeaMedW As Boolean
    Friend WindAndSeaMedE As Boolean
    Friend WxNaB As Boolean
    Friend WxMed As Boolean
    Friend Synop As Boolean
    ''' <summary>
    ''' Order matters: PrintRoutine reads fixed indices 0 to 28.
    ''' </summary>
    Friend Images As List(Of Image)
    Friend RtxtNaB As ccRichTextBox
    Friend RtxtMed As ccRichTextBox
    Friend RtxtSynop As ccRichTextBox
    Friend DateAndTime As Date
    Friend PrintDocument As PrintDocument
End Class
