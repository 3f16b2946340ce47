#Region "Imports"

Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports C1.Win.C1Chart
#End Region

Partial Public Class frmReportPreview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a client-and-quote SELECT for the date range from iStartDate through iEndDate. Each
    ''' row is grouped on the quote and client columns, and the remaining columns are taken with
    ''' max(). An empty string is returned if anything fails, so callers must treat "" as no query.
    ''' </summary>
    Private Function GetFilterWhereSql(ByVal iStartDate As String, ByVal iEndDate As String, ByVal reportType As String, Optional ByVal iEditWhere As String = "") As String
      'Returns the SQL to use for the filter where queries.

      Dim mySQL As String
      Dim sJoinQuery As String
      Dim sTmpWhere As String
      Dim sStartDate As String
      Dim sEndDate As String

      mySQL = ""
      sJoinQuery = ""
      sTmpWhere = ""

      sStartDate = ""
      sEndDate = ""

      Try
          'start date
          Try
              sStartDate = DateAdd(DateInterval.Day, -1, CDate(iStartDate))
          Catch ex As Exception
              sStartDate = iStartDate
          End Try

          'end date
          Try
              sEndDate = DateAdd(DateInterval.Day, 1, CDate(iEndDate))
          Catch ex As Exception
              sEndDate = iEndDate
          End Try

          ' The start is sent through FormatDBDate as a short date with a midnight time. If
          ' iStartDate does not parse as a date, the raw text is used with " 00:00:00 " appended
          ' instead.
          Try
              sStartDate = frmMain.oGLOBAL_CLASS.FormatDBDate(FormatDateTime(CDate(iStartDate), DateFormat.ShortDate)) & " 00:00:00 "
          Catch ex As Exception
              sStartDate = iStartDate & " 00:00:00 "
          End Try

          ' The end gets 23:59:59 so that BETWEEN, which includes both ends, covers the whole last
          ' day. For example, a range from 5 to 7 keeps rows updated late on day 7.
          Try
              sEndDate = frmMain.oGLOBAL_CLASS.FormatDBDate(FormatDateTime(CDate(iEndDate), DateFormat.ShortDate)) & " 23:59:59 "
          Catch ex As Exception
              sEndDate = iEndDate & " 23:59:59 "
          End Try

          ' sTmpWhere is made non-empty just before the length test, so the tbQuotes join and the
          ' date filter are always added.
          sTmpWhere = "1"
          If (Len(sTmpWhere) > 0) Then
              ' Single quotes inside the date text are doubled so that the SQL string literal
              ' stays closed.
              sTmpWhere = " WHERE t2.last_updated BETWEEN '" & Replace(sStartDate, "'", "''") & "' AND '" & Replace(sEndDate, "'", "''") & "'"
              sJoinQuery = " INNER JOIN tbQuotes t2 ON (t1.id = t2.client_id) "
          Else
              sJoinQuery = ""
          End If

          ' This is a case-sensitive comparison with the literal text "True". Any other value,
          ' including "true", takes the Else branch.
          If reportType = "True" Then
              mySQL = "SELECT t2.quote_id, t2.inv_id, t1.client_name, t1.contact_name, t1.contact_email, t2.[description],  t1.contact_type, t1.contact_phoneNumber, t1.address_city,  t2.serialnum, t2.model,  t1.address_state, t1.address_postalcode, t1.lastContactDate,  max(t1.id) AS id, max(t2.price_as_is) AS price_as_is,  max(t1.nextContactDate) AS nextContactDate, max(t1.nActive) as nActive, max(t2.last_updated) AS last_updated  FROM tbClientInfo t1 "
              ' This branch keeps only quotes last updated by the current user
              ' (globalClass.sUserId). It never applies iEditWhere.
              mySQL = mySQL & sJoinQuery.ToString() & sTmpWhere.ToString() & " AND t2.last_updated_userid = " & globalClass.sUserId.ToString
              mySQL = mySQL & " GROUP BY  t2.quote_id, t2.inv_id, t1.client_name, t1.contact_name, t1.contact_email, t2.[description],  t1.contact_type, t1.contact_phoneNumber, t1.address_city,  t2.serialnum, t2.model,  t1.address_state, t1.address_postalcode, t1.lastContactDate "

          Else
              If (Len(iEditWhere) > 0) Then
                  ' iEditWhere is inserted as written, so it must already be a comma-separated
                  ' inv_id list, such as "3,7", that is valid inside IN ( ).
                  sTmpWhere = sTmpWhere & " AND inv_id IN (" & iEditWhere.ToString() & ") "
              End If

              mySQL = "SELECT t2.quote_id, t2.inv_id, t1.client_name, t1.contact_name, t1.contact_email, t2.[description],  t1.contact_type, t1.contact_phoneNumber, t1.address_city,  t2.serialnum, t2.model,  t1.address_state, t1.address_postalcode, t1.lastContactDate,  max(t1.id) AS id, max(t2.price_as_is) AS price_as_is,  max(t1.nextContactDate) AS nextContactDate, max(t1.nActive) AS nActive, max(t2.last_updated) AS last_updated  FROM tbClientInfo t1 "
              mySQL = mySQL & sJoinQuery.ToString() & sTmpWhere.ToString()
              mySQL = mySQL & " GROUP BY  t2.quote_id, t2.inv_id, t1.client_name, t1.contact_name, t1.contact_email, t2.[description],  t1.contact_type, t1.contact_phoneNumber, t1.address_city,  t2.serialnum, t2.model,  t1.address_state, t1.address_postalcode, t1.lastContactDate "
          End If

          Return mySQL
      Catch ex As Exception
          Return ""
      End Try

    End Function

    Private Sub C1Chart1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C1Chart1.MouseMove
        Try
          ' inMouseMove stops a nested MouseMove from running while the chart is being updated.
          ' The flag is cleared again only at the end of the Try block.
          If (Me.inMouseMove) Then Return
          Me.inMouseMove = True

          ' Each region clears whichever cue does not belong to it. Header, footer and legend get
          ' the highlight, while the plot area and both axes get the bar value label.
          Select Case C1Chart1.ChartRegionFromCoord(e.X, e.Y)
            Case ChartRegionEnum.Footer
              Me.ShowBarValueLabel(-1, -1, False)
              Me.HighlightObject(C1Chart1.Footer)
            Case ChartRegionEnum.PlotArea, ChartRegionEnum.AxisX, ChartRegionEnum.AxisY
              ' a chart label is attached to the data point under the mouse.
              Me.HighlightObject(Nothing)
              ' Moving with the left button held down passes editValue = True. The bar under the
              ' cursor is then set to the Y value at the cursor.
              Me.ShowBarValueLabel(e.X, e.Y, e.Button = MouseButtons.Left)
            Case ChartRegionEnum.Legend
              Me.ShowBarValueLabel(-1, -1, False)
              Me.HighlightObject(C1Chart1.Legend)
            Case ChartRegionEnum.Header
              Me.ShowBarValueLabel(-1, -1, False)
              Me.HighlightObject(C1Chart1.Header)
            Case Else
              Me.ShowBarValueLabel(-1, -1, False)
              Me.HighlightObject(Nothing)
          End Select

          Me.inMouseMove = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows one shared label, named "barValueLabel", on the bar under (xPos, yPos). Passing
    ''' negative coordinates removes the label and resets oldSeries and oldPoint to -1.
    ''' </summary>
    Private Sub ShowBarValueLabel(ByVal xPos As Integer, ByVal yPos As Integer, ByVal editValue As Boolean)

        Dim n As C1.Win.C1Chart.Label = Nothing
        Try
          If xPos >= 0 AndAlso yPos >= 0 Then
              Dim seriesIndex As Integer
              seriesIndex = -1
              Dim pointIndex As Integer
              pointIndex = -1
              Dim distance As Integer = -1
              Dim barGroup As ChartGroup = C1Chart1.ChartGroups(0)

              ' Only the first chart group is hit-tested. A miss, or a miss on every series,
              ' clears the label.
              If Not barGroup.CoordToDataIndex(xPos, yPos, CoordinateFocusEnum.XandYCoord, seriesIndex, pointIndex, distance) OrElse seriesIndex < 0 Then
                  Me.ShowBarValueLabel(-1, -1, False)
                  Return
              End If

              ' distance is 0 only when the point lies on the bar itself. Near misses therefore
              ' remove the label rather than attach it to the nearest bar.
              If pointIndex < 0 OrElse distance <> 0 Then
                  Me.ShowBarValueLabel(-1, -1, False)
                  Return
              End If

              If editValue Then
                  ' change data
                  Dim aux As Single = 0
                  Dim yValue As Single = 0

                  ' The pixel position is converted to data units. Only the Y value is written
                  ' back, so dragging changes the bar's height and never moves it along X.
                  If barGroup.CoordToDataCoord(xPos, yPos, aux, yValue) Then
                      barGroup.ChartData(seriesIndex).Y(pointIndex) = yValue
                  End If
              ElseIf seriesIndex = oldSeries AndAlso pointIndex = oldPoint Then
                  Return
              End If

              ' The label is looked up by name so that one instance is reused. It is created and
              ' styled only the first time.
              n = C1Chart1.ChartLabels("barValueLabel")

              If n Is Nothing Then
                  n = C1Chart1.ChartLabels.LabelsCollection.AddNewLabel()
                  n.Name = "barValueLabel"

                  n.Style.Border.BorderStyle = BorderStyleEnum.Solid

                  n.Style.BackColor = Color.Transparent
                  n.Compass = LabelCompassEnum.NorthWest
                  n.Connected = False
                  n.Offset = 10

                  ' Attach label to the data point
                  n.AttachMethod = AttachMethodEnum.DataIndex
                  n.AttachMethodData.GroupIndex = 0
                  n.AttachMethodData.SeriesIndex = seriesIndex
                  n.AttachMethodData.PointIndex = pointIndex
                  ' The Y value is formatted with "0.##". For example, 12.345 shows as "12.35" and
                  ' 7 shows as "7".
                  n.Text = CSng(barGroup.ChartData(seriesIndex).Y(pointIndex)).ToString("0.##")
                  n.Visible = True
              Else
                  n.AttachMethodData.SeriesIndex = seriesIndex
                  n.AttachMethodData.PointIndex = pointIndex
                  n.Text = CSng(barGroup.ChartData(seriesIndex).Y(pointIndex)).ToString("0.##")
              End If
          Else
              ' remove label
              n = C1Chart1.ChartLabels("barValueLabel")
              If n IsNot Nothing Then
                  C1Chart1.ChartLabels.LabelsCollection.Remove(n)
              End If

              Me.oldSeries = -1
              Me.oldPoint = -1
          End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves the highlight to chartObject. Passing Nothing just removes the current highlight.
    ''' </summary>
    Private Sub HighlightObject(ByVal chartObject As Object)

        Try
          If chartObject IsNot Nothing Then
              ' Hovering over the object that is already highlighted returns at once, so it is not
              ' restored and re-highlighted on every mouse move.
              If chartObject.Equals(Me.highlightedObject) Then Return
          End If

          Me.highlightedObject = Nothing

          ' The saved back colour is put back before any new highlight begins, so only one object
          ' is tinted at a time.
          If Not Me.highlightedObjectStyle Is Nothing Then
              ' restore the object's background color
              Me.highlightedObjectStyle.BackColor = Me.objectBackColor
              Me.objectBackColor = Color.Empty
              Me.highlightedObjectStyle = Nothing
          End If

          ' Any label from the previous highlight is found by labName and removed.
          Dim o As C1.Win.C1Chart.Label = C1Chart1.ChartLabels(Me.labName)

          If o IsNot Nothing Then
              C1Chart1.ChartLabels.LabelsCollection.Remove(o)
          End If

          If chartObject Is Nothing Then Return

          Dim n As String
          n = Nothing
          Dim pos As System.Drawing.Point = System.Drawing.Point.Empty

          Dim compass As LabelCompassEnum
          compass = LabelCompassEnum.SouthEast

          ' Only Title objects, such as the header or footer, have their style recorded. The
          ' Legend test keeps a legend out of this branch.
          If Not (TypeOf chartObject Is Legend) AndAlso TypeOf chartObject Is C1.Win.C1Chart.Title Then
              Dim t As C1.Win.C1Chart.Title = CType(chartObject, C1.Win.C1Chart.Title)
              Me.highlightedObjectStyle = t.Style
          End If

          If pos.IsEmpty Then Return
          Dim x As C1.Win.C1Chart.Label = C1Chart1.ChartLabels.LabelsCollection.AddNewLabel()
          x.Compass = compass
          x.Name = Me.labName

          x.Connected = True
          x.Offset = 10
          x.AttachMethod = AttachMethodEnum.Coordinate
          x.AttachMethodData.X = pos.X
          x.AttachMethodData.Y = pos.Y
          x.Style.BackColor = Color.RosyBrown
          x.Style.Border.BorderStyle = BorderStyleEnum.Raised
          x.Style.Border.Thickness = 2
          x.Style.Font = New Font(x.Style.Font.Name, CSng(10), FontStyle.Bold)
          x.Style.HorizontalAlignment = AlignHorzEnum.Center
          x.Text = n
          x.Visible = True
          Me.objectBackColor = Me.highlightedObjectStyle.BackColor
          Me.highlightedObjectStyle.BackColor = Color.RosyBrown
        Catch ex As Exception
        End Try
    End Sub


    Private Sub cmdPrintChart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrintChart.Click
      Try
          ' Zoom scales the chart to fit the printed page. A failure is reported in a message box
          ' and the form stays open.
          C1Chart1.PrintChart(PrintScaleEnum.Zoom)

      Catch ex As Exception
          MessageBox.Show("Problem printing Chart - " + ex.Message.ToString() + vbCrLf + vbCrLf + "Please try again or contact Support.", "Reports - Print Chart", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Try
    End Sub
End Class
