''' <summary>
''' Estimates a final weight from the shared fFastModeWgt samples, which are indexed 1 to
''' iFastModeWgtSize. On activation, Init_FastModeWgt finds the sample range and sets a threshold at
''' 33% of the maximum. OK then runs Get_table, which sorts samples above that threshold into bins
''' and shows the mean of the fullest bin, so Init_FastModeWgt must run first.
''' </summary>
Public Class FrmLineAlgoritm

    Public fFastModeWgt_Max As Single
    Public fFastModeWgt_Min As Single
    Public fFastModeWgt_Threshold As Single

    Dim fWgt_Sum(100) As Single
    Dim fWgt_N(100) As Single

    Private Sub FrmLineAlgoritm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Init_FastModeWgt reads element 1, so it runs only when samples exist.
        If iFastModeWgtSize > 0 Then
            Init_FastModeWgt()
        Else
            MessageBox.Show("iFastModeWgtSize=0", "iFastModeWgtSize")
        End If
    End Sub
    Public Sub Init_FastModeWgt()
        Dim i As Integer
        fFastModeWgt_Max = fFastModeWgt(1)
        fFastModeWgt_Min = fFastModeWgt(1)

        ' Both extremes start at element 1, so a sample that raises the maximum cannot also be a
        ' new minimum, and ElseIf is enough.
        For i = 2 To iFastModeWgtSize
            If fFastModeWgt_Max < fFastModeWgt(i) Then
                fFastModeWgt_Max = fFastModeWgt(i)
            ElseIf fFastModeWgt_Min > fFastModeWgt(i) Then
                fFastModeWgt_Min = fFastModeWgt(i)
            End If
        Next
        fFastModeWgt_Threshold = 0.33 * fFastModeWgt_Max
        txtMax.Text = fFastModeWgt_Max
        txtMin.Text = fFastModeWgt_Min
        txtFastWgtThreshold.Text = fFastModeWgt_Threshold
    End Sub
    Public Function Get_Wgt_Line(ByVal fMin As Single, ByVal fDY As Single, ByVal fWgt As Single) As Integer
        ' Converting to Integer rounds, e.g. max 300, threshold 99, fDY 2.01, weight 200 gives
        ' 50.25, which becomes bin 50. The maximum itself lands in bin 100, the top of the 0 to
        ' 100 arrays.
        Return (fWgt - fMin) / fDY
    End Function

    Public Sub Get_table()
        Dim fDY As Single
        Dim i As Integer
        Dim j As Integer
        Dim N_max As Integer = 0
        Dim line_number As Integer = 0
        Try
            ' Splits the span from threshold to maximum into 100 equal bins.
            fDY = (fFastModeWgt_Max - fFastModeWgt_Threshold) / 100
            For i = 0 To 100
                fWgt_Sum(i) = 0.0
                fWgt_N(i) = 0.0
            Next
            N_max = 0
            line_number = 0
            For i = 1 To iFastModeWgtSize
                If fFastModeWgt(i) > fFastModeWgt_Threshold Then
                    j = Get_Wgt_Line(fFastModeWgt_Threshold, fDY, fFastModeWgt(i))
                    fWgt_Sum(j) = fWgt_Sum(j) + fFastModeWgt(i)
                    fWgt_N(j) = fWgt_N(j) + 1

                    ' Strict comparison keeps the earliest bin to reach a tied count.
                    If N_max < fWgt_N(j) Then
                        N_max = fWgt_N(j)
                        line_number = j
                    End If
                End If
            Next
            txtFinalWeight.Text = fWgt_Sum(line_number) / N_max
        Catch ex As Exception
            ' Any exception during binning is routed to DoStop.
            DoStop()
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Get_table()
    End Sub
End Class
