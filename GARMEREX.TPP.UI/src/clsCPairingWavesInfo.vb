' Holds shotgun-start planning for pairing waves: one entry per wave number, with a count of
' groups for each of holes 1 to 18, front, back and total group counts, and a nine-hole flag. The
' collection keys entries by wave number. CopyFromWave reads counts from a wave's shotgun holes
' and CopyToWave writes them back, while CopyToWaves pushes each entry onto the matching shotgun
' wave. Option Strict Off allows implicit narrowing conversions and late binding in this file.
Option Strict Off
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class CPairingWavesInfo
    Inherits GARMEREXCollection

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Starts the collection with the given entry, keyed by its wave number.
    ''' </summary>
    Public Sub New(ByVal objWave As CPairingWaveInfo)
        MyBase.Add(objWave, objWave.Wave)
    End Sub

    Public Overloads Function Add(ByVal Wave As Integer, ByVal Groups As Integer) As CPairingWaveInfo
        Dim objWave As CPairingWaveInfo = New CPairingWaveInfo(Wave, Groups)
        MyBase.Add(objWave, Wave)
        Return objWave
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As CPairingWaveInfo
        Get
            Return CType(MyBase.Item(index), CPairingWaveInfo)
        End Get
    End Property

    Public Overloads Function Find(ByVal Wave As Integer) As CPairingWaveInfo
        Return CType(MyBase.Find(Wave), CPairingWaveInfo)
    End Function
    Public Overloads Sub Remove(ByVal Wave As Integer)
        MyBase.Remove(Wave)
    End Sub
    ''' <summary>
    ''' Only waves whose start tee is Shotgun are written, and only when an entry with the same wave
    ''' number exists; all other waves are left unchanged.
    ''' </summary>
    Public Sub CopyToWaves(ByVal objWaves As CPairingWaves)
        Dim objWave As CPairingWave
        Dim objWaveInfo As CPairingWaveInfo
        For Each objWave In objWaves
            If objWave.StartTee = TPPPairingWaveTee.Shotgun Then
                objWaveInfo = Find(objWave.Wave)
                If Not objWaveInfo Is Nothing Then
                    objWaveInfo.CopyToWave(objWave)
                End If
            End If
        Next
    End Sub
End Class

Public Class CPairingWaveInfo
    Private Const mc_nHoles As Integer = 18
    Private m_nGroups As Integer
    Private m_nWave As Integer
    Private m_nGroupFront As Integer
    Private m_nGroupBack As Integer
    ''' <summary>
    ''' Hole n is stored at index n minus 1.
    ''' </summary>
    Private m_nShotgunGroups(mc_nHoles - 1) As Integer
    Private m_bNine As Boolean
    Public Sub New(ByVal Wave As Integer, ByVal Groups As Integer)
        MyBase.New()
        m_nWave = Wave
        m_nGroups = Groups
    End Sub
    Public Sub New(ByVal Wave As Integer)
        MyBase.New()
        m_nWave = Wave
    End Sub
    Public Property NineHoles() As Boolean
        Get
            Return m_bNine
        End Get
        Set(ByVal Value As Boolean)
            m_bNine = Value
        End Set
    End Property

    Public Property GroupCountFront() As Integer
        Get
            Return m_nGroupFront
        End Get
        Set(ByVal Value As Integer)
            m_nGroupFront = Value
        End Set
    End Property

    Public Property GroupCountBack() As Integer
        Get
            Return m_nGroupBack
        End Get
        Set(ByVal Value As Integer)
            m_nGroupBack = Value
        End Set
    End Property

    Public Property GroupCount() As Integer
        Get
            Return m_nGroups
        End Get
        Set(ByVal Value As Integer)
            m_nGroups = Value
        End Set
    End Property
    Public ReadOnly Property Wave() As Integer
        Get
            Return m_nWave
        End Get
    End Property
    Default Public Property ShotgunGroups(ByVal Hole As Integer) As Integer
        Get
            ' A hole outside 1 to 18 falls through with no Return, so the getter gives the Integer
            ' default of 0.
            If Hole >= 1 AndAlso Hole <= mc_nHoles Then
                Return m_nShotgunGroups(Hole - 1)
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range holes are ignored, so copying a hole 19 from a wave has no effect.
            If Hole >= 1 AndAlso Hole <= mc_nHoles Then
                m_nShotgunGroups(Hole - 1) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Holes absent from the wave keep whatever counts this entry already held.
    ''' </summary>
    Public Sub CopyFromWave(ByVal objWave As CPairingWave)
        Dim objShotgunHoles As CPairingWaveShotgunHoles = objWave.ShotgunHoles
        Dim objShotgunHole As CShotgunHole
        For Each objShotgunHole In objShotgunHoles
            Me.ShotgunGroups(objShotgunHole.Hole) = objShotgunHole.Groups
        Next
    End Sub
    Public Sub CopyToWave(ByVal objWave As CPairingWave)
        Dim objShotgunHole As CShotgunHole
        Dim objShotgunHoles As CPairingWaveShotgunHoles = objWave.ShotgunHoles
        Dim i As Integer
        ' Every hole from 1 to 18 is written. An existing hole gets its count replaced, and a
        ' missing one is added with this entry's count, which is 0 if never set. Update runs once
        ' after all eighteen.
        For i = 1 To mc_nHoles
            objShotgunHole = objShotgunHoles.Find(i)
            If objShotgunHole Is Nothing Then
                objShotgunHoles.Add(i, m_nShotgunGroups(i - 1), 0)
            Else
                objShotgunHole.Groups = m_nShotgunGroups(i - 1)
            End If
        Next
        objShotgunHoles.Update()
    End Sub
End Class
