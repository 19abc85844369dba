' Lets the user pick a reference date and hands it back through a picker supplied by the caller.
' Load copies that picker's value in, a DateTimePicker and a MonthCalendar keep each other in
' sync, and the accept button checks the date before writing it back.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.DateAndTime
Public Class frmStichdatum

    ''' <summary>
    ''' Must be set by the caller before the form loads, because Load reads it and accepting writes
    ''' to it.
    ''' </summary>
    Public dtpAktuell As DateTimePicker

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The two change handlers push each control's date into the other.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DateTimePicker1.ValueChanged
        MonthCalendar1.SetDate(DateTimePicker1.Value)
    End Sub

    Private Sub MonthCalendar1_DateChanged(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged
        DateTimePicker1.Value = MonthCalendar1.SelectionStart
    End Sub

    Private Sub butUebernehmen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butUebernehmen.Click
        If DateTimePicker1.Value > Now Then
            MsgBox("Der Stichtag darf nicht in der Zukunft liegen!", MsgBoxStyle.Information)
        ElseIf DateTimePicker1.Value < datPUBDatenStichtag Then
            MsgBox("Der Stichtag darf nicht vor dem " & datPUBDatenStichtag & " liegen!", MsgBoxStyle.Information)
        ElseIf datPUBLizenzStichtag < Now Then
            MsgBox("Der Stichtag darf nicht nach dem Gültigkeitsdatum der Lizenz " & datPUBLizenzStichtag & " liegen!", MsgBoxStyle.Information)
            Me.Close()
        Else
            ' Only this branch writes the chosen date back to the caller's picker.
            dtpAktuell.Value = DateTimePicker1.Value
            Me.Close()
        End If
    End Sub

    Private Sub frmStichdatum_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DateTimePicker1.Value = dtpAktuell.Value
    End Sub

End Class
