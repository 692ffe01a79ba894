Public Class Outlet
    Public Property OutletIndex As Integer ' The indexer for the APC outlets collection
    Public Property OutletNumber As Integer ' The actual outlet number, as shown on pdu
    Public Property OutletName As String 'user defined outlet name 
    Public Property Controlled As Boolean 'is the outlet controlled or immediate 
    Public Property Delay As Integer 'The delay time to turn on the outlet if not controlled
    Public Property SeqOrder As Integer 'only relevent to controlled outlets, the power on sequence 
    Public Property CurrentState As String ' on or off 
    ''' <summary>
    ''' Leaves OutletName and CurrentState as Nothing, numbers at 0 and Controlled False.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' SeqOrder is not set here and stays 0 until assigned; outletNumber comes last, after state,
    ''' so check argument order.
    ''' </summary>
    Public Sub New(outletIndex As Integer, name As String, controlled As Boolean, delay As Integer, state As String, outletNumber As Integer)
        Me.OutletIndex = outletIndex
        Me.OutletName = name
        Me.Controlled = controlled
        Me.Delay = delay
        Me.CurrentState = state
        Me.OutletNumber = outletNumber
    End Sub
End Class
