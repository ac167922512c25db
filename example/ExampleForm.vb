Imports SwitchButton.SwitchButton

''' <summary>
''' One form with a PlusMinus and a SwitchButton; the label shows each of their events as it happens.
''' </summary>
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' The PlusMinus sits at x 20 and the switch at x 90. The label goes below both at y 60.
    ''' </summary>
    Private WithEvents PlusMinus1 As New MacPlusMinusButton.PlusMinus With {.Location = New Point(20, 20)}
    Private WithEvents SwitchButton1 As New SwitchButton.SwitchButton With {.Location = New Point(90, 18), .Cover = Covers.Green}
    Private Label1 As New Label With {.Location = New Point(20, 60), .AutoSize = True, .Text = "Click plus, minus or the switch."}
    ''' <summary>
    ''' Numbering each message makes the label change even when the same event fires twice in a row.
    ''' </summary>
    Private count As Integer

    Public Sub New()
        Text = "Example"
        ClientSize = New Size(220, 90)
        Controls.AddRange({PlusMinus1, SwitchButton1, Label1})
    End Sub

    Private Sub Tell(text As String)
        ' The count goes up before the text is built, so the first event shows as "1: Plus_Click".
        count += 1
        Label1.Text = count & ": " & text
    End Sub

    Private Sub PlusMinus1_Plus_Click() Handles PlusMinus1.Plus_Click
        Tell("Plus_Click")
    End Sub

    Private Sub PlusMinus1_Minus_Click() Handles PlusMinus1.Minus_Click
        Tell("Minus_Click")
    End Sub

    ''' <summary>
    ''' The handler receives the switch's new State, and ToString gives its member name, e.g.
    ''' "StatusChanged(SwitchedOn)".
    ''' </summary>
    Private Sub SwitchButton1_StatusChanged(e As State) Handles SwitchButton1.StatusChanged
        Tell("StatusChanged(" & e.ToString() & ")")
    End Sub

    Shared Sub Main()
        ' Run blocks until the form closes.
        Application.Run(New ExampleForm)
    End Sub
End Class
