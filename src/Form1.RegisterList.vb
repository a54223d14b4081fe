' Keeps a ListView of 16-bit register values current, showing each row as index, binary text and
' decimal. It also converts between Int16 values and 16-character bit strings. updateDataLv uses
' shortToBinary to build the binary column, and BinaryToShort turns a bit string back into a
' signed value.
Option Strict On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub updateDataLv(ByVal currentLv As ListView, ByVal regNum As Integer, ByVal regVal As Int16)
        Try
            Dim items(2) As String
            currentLv.SuspendLayout()
            ' Rows are indexed by register number, so a register past the end adds rows for every
            ' missing index; e.g. with 3 rows and regNum 5, rows 3 and 4 get zeros and row 5 gets
            ' the value.
            If regNum > currentLv.Items.Count - 1 Then
                'add all the registers between the missing one and new one.
                For i As Integer = currentLv.Items.Count To regNum
                    items(0) = i.ToString
                    If i = regNum Then
                        items(1) = shortToBinary(regVal)
                        items(2) = regVal.ToString
                    Else
                        items(1) = "00000000 00000000"
                        items(2) = "0"
                    End If
                    Dim item = New ListViewItem(items)
                    currentLv.Items.Add(item)
                Next
            Else
                currentLv.Items(regNum).SubItems(0).Text = regNum.ToString
                currentLv.Items(regNum).SubItems(1).Text = shortToBinary(regVal)
                currentLv.Items(regNum).SubItems(2).Text = regVal.ToString
            End If
            currentLv.ResumeLayout()
        Catch ex As Exception
            ErrorChk.showError("Form1 updateDataLv", ex.Message.ToString, "")
            ' Layout is resumed on failure too, so the list is not left suspended.
            currentLv.ResumeLayout()
        End Try
    End Sub
    Private Function shortToBinary(ByVal sVal As Integer) As String
        Try
            Dim temp As String = ""
            Dim negativeOffset As Boolean
            ' Negative values are shifted into 0..65535, giving their two's-complement pattern;
            ' e.g. -1 becomes 65535, all ones.
            If sVal < 0 Then negativeOffset = True : sVal += 65536
            For counter = 0 To 15
                If sVal <> 0 Then
                    If sVal Mod 2 = 0 Then
                        temp = "0" & temp
                    Else
                        temp = "1" & temp
                    End If
                Else
                    If negativeOffset = True And counter = 15 Then
                        temp = "1" & temp
                    Else
                        temp = "0" & temp
                    End If
                End If
                sVal \= 2
                ' Bits come out lowest first and are prepended, and the space after the eighth
                ' splits high and low bytes; e.g. 5 gives "00000000 00000101".
                If counter = 7 Then temp = " " & temp
            Next counter
            Return temp
        Catch ex As Exception
            ErrorChk.showError("Form1 shortToBinary", ex.Message.ToString, "")
            Return "00000000 00000000"
        End Try
    End Function
    Private Function BinaryToShort(ByVal bVal As String) As Int16
        Try
            Dim temp As Double
            For counter = 0 To 15
                ' Index 15-counter is bit counter, so only the first 16 characters are read, and
                ' any character other than "0" counts as set.
                If bVal.Substring(15 - counter, 1) <> "0" Then
                    temp = temp + 2 ^ counter
                End If
            Next counter
            ' Patterns above 32767 wrap to negative; e.g. sixteen ones give 65535, then -1.
            If temp > Int16.MaxValue Then
                temp -= 65536
            End If
            Return CShort(temp)
        Catch ex As Exception
            ErrorChk.showError("Form1 BinaryToShort", ex.Message.ToString, "")
            Return 0
        End Try
    End Function

End Class
