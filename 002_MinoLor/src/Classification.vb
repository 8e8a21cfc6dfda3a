' A form for choosing an image type and then a classification, with both lists read from
' tab-separated lookup files and cached in the shared Global_vars.luList. On load, the image type
' list is filled from the keys of the "LUcType" table. Choosing a type looks up its value in that
' same table and uses it as the name of the table that fills the classification list. Any change
' to either list or to the comments sets Changed, which is reset to False on load.
Imports System
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Class Classification

    Inherits System.Windows.Forms.Form

    Public Property Changed() As Boolean

    ''' <summary>
    ''' Folder holding each lookup table as a "&lt;table&gt;.txt" file.
    ''' </summary>
    Private luPath As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles + "\Keystone Client\DI"

#Region "Initialize"
    Private Sub Classification_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Changed = False
        LoadMe(sender, e)

    End Sub

    Sub LoadMe(ByVal sender As Object, ByVal e As EventArgs)

        cmbImageType.Items.AddRange(GetTable("LUcType").Keys.ToArray)
    End Sub
#End Region

#Region "UI Events"

    Private Sub cmbImageType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbImageType.SelectedIndexChanged
        Dim cmb As ComboBox = DirectCast(sender, ComboBox)
        Me.Changed = True
        ' Clears the old choice before the list is refilled, so a classification from the previous
        ' image type is not kept.
        cmbClassification.SelectedItem = Nothing

        ' The label reads "Pose" only for "Face"; every other type shows "SMTDescriptor".
        If cmb.SelectedItem <> "Face" Then
            lblClassification.Text = "SMTDescriptor"
        Else
            lblClassification.Text = "Pose"
        End If

        Dim poseDic As New Dictionary(Of String, String)
        Dim dResult
        poseDic = GetTable("LUcType")
        dResult = Nothing
        poseDic.TryGetValue(cmb.SelectedItem, dResult)
        cmbClassification.Items.Clear()
        cmbClassification.Items.AddRange(GetTable(dResult).Keys.ToArray)

        cmb = Nothing
    End Sub
    Private Sub cmbClassification_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbClassification.SelectedIndexChanged
        Me.Changed = True
    End Sub
    Private Sub txtComments_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtComments.TextChanged
        Me.Changed = True
    End Sub
#End Region

#Region "DB Helper"

    ''' <summary>
    ''' Each file is read once and its dictionary is cached. If reading or parsing throws, for
    ''' example because a key appears twice, the message is shown and an empty dictionary is
    ''' returned. Nothing is cached in that case, so the next call tries again.
    ''' </summary>
    Private Function GetTable(ByVal table As String) As Dictionary(Of String, String)
        Dim poseDic As New Dictionary(Of String, String)
        Dim luRecord As Dictionary(Of String, String)
        Dim luResults As String()

        If Global_vars.luList.ContainsKey(table) = False Then
            Try
                ' It's not in the in-memory cache, cache the table
                luRecord = New Dictionary(Of String, String)
                luResults = Split(My.Computer.FileSystem.ReadAllText(luPath & "\" & table & ".txt", System.Text.Encoding.Default), vbCrLf)
                Dim luResultsArray As String()
                Dim idx As Integer = -1
                For Each line As String In luResults
                    idx = idx + 1
                    ' Index 0 is the header line and is skipped. A later line "A<tab>B" maps key A
                    ' to value B.
                    If idx > 0 And Not String.IsNullOrEmpty(line) Then
                        luResultsArray = Split(line, vbTab)
                        luRecord.Add(luResultsArray(0), luResultsArray(1))
                    End If
                Next
                Global_vars.luList.Add(table, luRecord)

            Catch ex As Exception
                MsgBox(ex.Message)
                Return poseDic
            End Try
        End If
        ' Returns the cached dictionary itself, so every caller shares that one instance.
        Global_vars.luList.TryGetValue(table, poseDic)
        Return poseDic

    End Function

#End Region


    Private Sub bntSubmit_Click(sender As Object, e As EventArgs) Handles bntSubmit.Click

    End Sub
End Class
