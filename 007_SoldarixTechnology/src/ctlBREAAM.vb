' Edits one journey: transport and fuel type are picked from lookup-bound combo boxes, and mileage
' comes from a numeric box. Changing the transport type turns the mileage and fuel inputs on or
' off.
Imports Soldarix.DataEntities

Public Class ctlBREAAM

#Region " Public Property "
    Public Property Transport() As Integer
        Get
            Return cmbTransport.SelectedValue
        End Get
        Set(ByVal value As Integer)
            cmbTransport.SelectedValue = value
        End Set
    End Property

    Public Property FuelType() As Integer
        Get
            Return cmbFuelType.SelectedValue
        End Get
        Set(ByVal value As Integer)
            cmbFuelType.SelectedValue = value
        End Set
    End Property

    Public Property Mileage() As Integer
        Get
            ' CType rounds the numeric box's decimal value to an integer.
            Return CType(numMileage.Value, Integer)
        End Get
        Set(ByVal value As Integer)
            numMileage.Value = value
        End Set
    End Property

    Public Function IsValid() As Boolean
        Return True
    End Function
#End Region

    Public Sub New()
        InitializeComponent()

        Dim oLookupHandler As New LookupHandler()

        ' Rows show their name, while SelectedValue becomes the id that Transport and FuelType
        ' read and write.
        Me.cmbTransport.DataSource = oLookupHandler.GetAllJourneyType()
        Me.cmbTransport.DisplayMember = "name"
        Me.cmbTransport.ValueMember = "id"

        Me.cmbFuelType.DataSource = oLookupHandler.GetAllFuelType()
        Me.cmbFuelType.DisplayMember = "name"
        Me.cmbFuelType.ValueMember = "id"
    End Sub

    Private Sub cmbTransport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTransport.SelectedIndexChanged
        ' The cast only works while the combo is bound to journey type rows. A non-passenger type
        ' with use_fuel_type True enables both inputs, and a passenger type disables both.
        If Me.cmbTransport.SelectedItem IsNot Nothing Then
            Dim oType As tblJourneyType = CType(Me.cmbTransport.SelectedItem, tblJourneyType)
            Me.numMileage.Enabled = Not oType.passenger
            Me.cmbFuelType.Enabled = Me.numMileage.Enabled And oType.use_fuel_type
        End If
    End Sub

#Region " Methods "
    Public Sub ResetForm()
        ' Only mileage is cleared, and both combo selections keep their values.
        Me.numMileage.Value = 0
    End Sub
#End Region

End Class
