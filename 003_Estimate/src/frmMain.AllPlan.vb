' Dispatches each message from AllPlan by its leading field to the matching insert routine,
' passing along the rest of the message.
Imports SpreadsheetGear
Imports DevExpress.XtraEditors
Imports SautinSoft
Imports System.Data.SQLite

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Communication with AllPlan"

    ' This method is called to process data from AllPlan
    '*********************************************************************
    Public Sub DataReceivedFromAllPlan(s As String)
        '*********************************************************************
        Dim commandLetter As String = Split(s, "|")(0)
        ' Commands are matched exactly and case-sensitively; an unlisted command falls through
        ' with no action.
        Select Case commandLetter
            Case "Test"
                'testinis signalas
                MsgBox("Testinis signalas")

            Case "I" 'ikai++nis
                ' Mid from position 3 drops a one-letter command and its separator, so "I|abc"
                ' passes "abc".
                mInsertIkainis(Mid(s, 3, 9999))

            Case "R" ' ++teklai

                mInsertResource(Mid(s, 3, 9999))

            Case "S" 'section
                mInsertSection(Mid(s, 3, 9999))
            Case "P" 'subsection
                mInsertSubsection(Mid(s, 3, 9999))

            Case "C" 'comment
                mInsertComment(Mid(s, 3, 9999), -1)

        End Select


    End Sub
#End Region
End Class
