' Friend states for the initialization, connection and phone list update phases, each carrying a
' Description label.
Imports System.ComponentModel

Friend Enum NetAPI5State
	''' <summary>
	''' The thousands digit marks the phase (1 initialization, 2 connection, 4 update), the hundreds
	''' step through it in order, and 999 marks that phase's error.
	''' </summary>
	<Description("Initialization Ready")> InitReady = 1_100
	<Description("Initialization Error")> InitError = 1_999
	<Description("Connect Ready")> ConnectReady = 2_100
	<Description("Dialing ")> ConnectDialing = 2_200
	<Description("Authorizing")> ConnectAuthenticatingDial = 2_300
	<Description("Tunneling")> ConnectTunneling = 2_400
	<Description("Authorizing Tunnel")> ConnectAuthenticatingTunnel = 2_500
	<Description("Connected")> ConnectConnected = 2_600
	<Description("Disconnecting")> ConnectDisconnecting = 2_700
	<Description("Disconnected")> ConnectDisconnected = 2_800
	<Description("Connection Error")> ConnectError = 2_999
	''' <summary>
	''' Update states use the 4 prefix.
	''' </summary>
	<Description("Update Ready")> UpdateReady = 4_100
	<Description("Updating Phone List")> UpdateUpdating = 4_200
	<Description("Phone List Updated")> UpdateUpdated = 4_300
	<Description("Update Error")> UpdateError = 4_999
End Enum
