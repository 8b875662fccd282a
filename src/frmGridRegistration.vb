' Reads every row of the registration table into a list of cRegistration objects, binds that list
' to the grid on form load and then restyles the grid's first two columns. Notes separately
' inserts one note row and reports the outcome as a string. Both buttons only close the form.
Imports LORVATRO.UI
Imports System.Data.OleDb

Public Class frmGridRegistration

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_myClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.myClick
        Me.Close()
    End Sub

    ''' <summary>
    ''' OK does the same as Close, since nothing on this form is edited or saved.
    ''' </summary>
    Private Sub btnOK_myClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.myClick
        Me.Close()
    End Sub


    Private Sub frmGridRegistration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDATA()
    End Sub

    ''' <summary>
    ''' The connection is closed in Finally whether reading succeeds or not. On any error a message
    ''' is shown and the method returns before binding, so the grid keeps its earlier contents.
    ''' </summary>
    Private Sub LoadDATA()
        Dim connection As New OleDbConnection

        Dim command As New OleDbCommand

        Dim ArrList As New ArrayList
        Try
            connection.ConnectionString = "Provider=SQLOLEDB;Data Source=203.0.113.10;Initial Catalog=LORVATRO;User Id=appuser;Password=<password>;"
            connection.Open()
            command.Connection = connection

            Dim strSQL As String
            strSQL = " SELECT * FROM LORVATRO_XMLTransmitter_registration"

            command.CommandText = strSQL

            Dim datareader As OleDbDataReader = command.ExecuteReader()
            While datareader.Read()
                Dim o As New cRegistration

                ' If a column name is absent from the result, the reader throws, and the Catch
                ' below ends the whole load.
                o.Name = datareader.Item("TXTNAME")
                o.Address = datareader.Item("TXTADDRESS")
                o.City = datareader.Item("TXTCITY")
                o.Email = datareader.Item("TXTEMAIL")
                o.LORVATRO1 = datareader.Item("LORVATRO1")
                o.LORVATRO2 = datareader.Item("LORVATRO2")
                o.LORVATRO3 = datareader.Item("LORVATRO3")
                o.Licence = datareader.Item("LICENCE")
                o.Modul = datareader.Item("MODUL")
                o.Organization = datareader.Item("TXTORGANIZATION")
                o.Phone = datareader.Item("TXTPHONE")
                o.Product = datareader.Item("PRODUCT")
                o.Zip = datareader.Item("TXTZIP")

                ArrList.Add(o)
            End While

        Catch
            LORVATRO.UI.MessageBox.Show(Err.Description, LORVATRO.UI.msgboxLORVATRO.dlg.ERR)

            ' Exit Sub still runs the Finally block, so the connection is closed before returning.
            Exit Sub
        Finally
            connection.Close()
        End Try

        Try

            ' When a grid is bound to an ArrayList, it looks for a table style whose mapping name
            ' is "ArrayList", which is why the checks below use that name.
            gridRegistration.DataSource = ArrList
        Catch
            LORVATRO.UI.MessageBox.Show(Err.Description, LORVATRO.UI.msgboxLORVATRO.dlg.ERR)
            Exit Sub

        End Try

        ' The style is added only when none is registered under that name, so repeated loads do
        ' not add duplicates.
        If Not gridRegistration.TableStyles.Contains("ArrayList") Then
            gridRegistration.TableStyles.Add(LORVATRO.UI.EPOgrid.Style())
        End If

        ' The first column style is retitled and remapped to NAME, and the second to ORGANIZATION.
        Dim nameColumn As DataGridTextBoxColumn = CType(gridRegistration.TableStyles("ArrayList").GridColumnStyles(0), DataGridTextBoxColumn)
        If nameColumn IsNot Nothing Then
            nameColumn.HeaderText = "Name"
            nameColumn.Width = 60
            nameColumn.Alignment = HorizontalAlignment.Center
            nameColumn.MappingName = "NAME"
        End If

        Dim organizationColumn As DataGridTextBoxColumn = CType(gridRegistration.TableStyles("ArrayList").GridColumnStyles(1), DataGridTextBoxColumn)
        If organizationColumn IsNot Nothing Then
            organizationColumn.HeaderText = "Organization"
            organizationColumn.Width = 60
            organizationColumn.Alignment = HorizontalAlignment.Center
            organizationColumn.MappingName = "ORGANIZATION"
        End If


    End Sub

    ''' <summary>
    ''' Callers tell success from failure only by the returned text: either the error description or
    ''' "Stored successfully".
    ''' </summary>
    Public Function Notes(ByVal note As String, ByVal urgent As Integer, ByVal lorvatro_from As String) As String
        Dim connection As New OleDbConnection

        Dim command As New OleDbCommand


        Try
            connection.ConnectionString = "Provider=SQLOLEDB;Data Source=203.0.113.10;Initial Catalog=LORVATRO;User Id=appuser;Password=<password>;"
            connection.Open()
            command.Connection = connection

            Dim strSQL As String

            strSQL = " INSERT INTO LORVATRO_XMLTransmitter_NOTES"
            strSQL = strSQL & " (LORVATRO_DATE, LORVATRO_NOTE, LORVATRO_URGENT,LORVATRO_FROM)"
            ' The date comes from the server. OleDb fills ? placeholders by position, so the
            ' parameters must be added in column order, and their names are ignored.
            strSQL = strSQL & " VALUES(GetDATe(), ?, ?, ?)"

            command.CommandText = strSQL
            ' A Nothing note or sender is stored as an empty string.
            command.Parameters.AddWithValue("@note", If(note, String.Empty))
            command.Parameters.AddWithValue("@urgent", urgent)
            command.Parameters.AddWithValue("@from", If(lorvatro_from, String.Empty))
            command.ExecuteNonQuery()


        Catch
            ' Finally still runs before this Return, so the connection is closed on failure too.
            Return Err.Description
        Finally
            connection.Close()
        End Try

        Return "Stored successfully"
    End Function

End Class
