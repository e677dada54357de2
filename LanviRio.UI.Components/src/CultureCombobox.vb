Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Windows.Forms
Imports LanviRio.Common.Language

#Disable Warning CA1706
''' <summary>
''' Lists every culture by display name and keeps two dictionaries so that a combobox index maps to
''' a CultureInfo and back; LoadCultures must run before SelectedCulture returns anything but the
''' fallback.
''' </summary>
Public Class CultureCombobox
    Inherits System.Windows.Forms.ComboBox

    Private cultureIdxDict As Dictionary(Of CultureInfo, Integer) 'Maps cultures to the index of the combobox
    Private idxCultureDict As Dictionary(Of Integer, CultureInfo) 'Maps the combobox index to the culture

    Public Sub New()
        MyBase.New()
        cultureIdxDict = New Dictionary(Of CultureInfo, Integer)
        idxCultureDict = New Dictionary(Of Integer, CultureInfo)
        ' DropDownList blocks free typing, so SelectedIndex is always a loaded entry or -1.
        Me.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Public Property SelectedCulture() As CultureInfo
        Get
            ' With no selection (-1) or before LoadCultures, the getter falls back to the thread's
            ' current culture instead of returning Nothing.
            If idxCultureDict.ContainsKey(Me.SelectedIndex) = True Then
                SelectedCulture = idxCultureDict(Me.SelectedIndex)
            Else
                SelectedCulture = CultureInfo.CurrentCulture
            End If
        End Get
        Set(ByVal value As CultureInfo)
            ' A culture that is not in the loaded list is ignored, and the selection stays as it
            ' was.
            If cultureIdxDict.ContainsKey(value) Then
                SelectedIndex = cultureIdxDict(value)
            End If
        End Set
    End Property

    Public Sub LoadCultures()
        Dim idx As Integer
        ' selectionIdx starts at 0, so if no culture matches the current LCID the first item ends
        ' up selected.
        Dim selectionIdx As Integer
        Dim currentCI As CultureInfo
        currentCI = CultureInfo.CurrentCulture

        Me.Items.Clear()
        cultureIdxDict.Clear()
        idxCultureDict.Clear()

        For Each cult As CultureInfo In _
            CultureInfo.GetCultures(CultureTypes.AllCultures)
            idx = Items.Add(cult.DisplayName)
            cultureIdxDict.Add(cult, idx)
            idxCultureDict.Add(idx, cult)

            ' Matching is by LCID, so if several cultures share the current LCID, the last one
            ' enumerated is selected.
            If cult.LCID = currentCI.LCID Then
                selectionIdx = idx
            End If
        Next
        Me.SelectedIndex = selectionIdx
    End Sub
End Class
#Enable Warning CA1706
