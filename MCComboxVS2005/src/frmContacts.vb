''' <summary>
''' Connects through ADO to an Access database file in the application's startup folder and sets up
''' a multi-column combo box that lists each contact with its street and city. The combo box gets
''' the same connection string and loads its rows itself from the joined query. The form handles
''' three of its events: it shows the selected value after an update, shows the typed text when that
''' text is not in the list, and opens the drop-down list on any key press.
''' </summary>
Public Class frmContacts

    Public cn As ADODB.Connection = New ADODB.ConnectionClass
    Public rs As ADODB.Recordset = New ADODB.RecordsetClass
    Public rs2 As ADODB.Recordset = New ADODB.RecordsetClass
    Public strConnection As String
    Public strSQL As String
    Public strSysteemLandcode As String

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        strConnection = "Driver={Microsoft Access Driver (*.mdb)};" & _
                        "Dbq=" & Application.StartupPath & "\VeDa_be.mdb"
        cn.ConnectionString = strConnection
        cn.Open()

        With Me.MccSearchContact
            ' The control gets the same connection string, so it reads from the same database file
            ' as the form's own connection.
            .CnStr = strConnection
            ' A zero width for the first column hides ContactId while the other five columns stay
            ' visible.
            .ColumnWidths = "0;25;10;20;10;10"
            .RowSource = "SELECT tblContacts.ContactId, " & _
                "tblContacts.Name, " & _
                "tblStreets.Street, " & _
                "tblContacts.nr, " & _
                "tblCities.City, " & _
                "tblContacts.Phone " & _
                "FROM tblStreets " & _
                    "INNER JOIN (tblCities " & _
                        "INNER JOIN tblContacts " & _
                            "ON tblCities.CityId = tblContacts.CityId) " & _
                                "ON tblStreets.StreetId = tblContacts.StreetId " & _
                                    "ORDER BY tblContacts.Name"
            .AutoExpand = True
        End With
    End Sub

    Private Sub MccSearchContact_AfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MccSearchContact.AfterUpdate
        MsgBox("AfterUpdate event occurs with MccSearchContact.Value = " & MccSearchContact.Value & " and MccSearchContact.get_ValueOfColumn(2) = " & MccSearchContact.get_ValueOfColumn(2), vbInformation)
    End Sub

    Private Sub MccSearchContact_KeyDownEvent(ByVal sender As System.Object, ByVal e As AxMultiColumnActiveX.__MultiColumnComBox_KeyDownEvent) Handles MccSearchContact.KeyDownEvent
        ' Any key pressed in the combo box opens its drop-down list.
        Me.MccSearchContact.ShowDropDown(1)
    End Sub

    Private Sub MccSearchContact_NotInList(ByVal sender As Object, ByVal e As AxMultiColumnActiveX.__MultiColumnComBox_NotInListEvent) Handles MccSearchContact.NotInList
        MsgBox("NotInList event occurs with NewData = " & MccSearchContact.CtlText)
    End Sub

End Class
