''' <summary>
''' Grades a score into a graduation rank by scanning a list of score bands. Each instance is one
''' band, with an ID, two score ranges and a label, and also holds a list of other instances. The
''' two-argument lookups use the first range. They can drop a student to the band stored right after
''' the match when any row of a supplied table has a TBCHP below a threshold. The one-argument
''' lookups use the second range and never drop a band. Callers must Add bands in rank order, since
''' both the scan and the demotion target depend on list position.
''' </summary>
Public Class XepHangTotNghiepQC40
    Private mID_xep_hang As Integer = 0
    Private mTu_diem As Double = 0
    Private mDen_diem As Double = 0
    Private mTu_diem_ As Double = 0
    Private mDen_diem_ As Double = 0
    Private mXep_hang As String = ""
    ''' <summary>
    ''' Bands are scanned in insertion order, and the first matching band wins.
    ''' </summary>
    Private mXepHangTotNghiep As New ArrayList
    ''' <summary>
    ''' Appends to the end, which also makes this band the demotion target of the band added just
    ''' before it.
    ''' </summary>
    Public Sub Add(ByVal xephang As XepHangTotNghiepQC40)
        mXepHangTotNghiep.Add(xephang)
    End Sub
    ''' <summary>
    ''' The index is a position in add order, so later bands shift down by one.
    ''' </summary>
    Public Sub Remove(ByVal idx As Integer)
        mXepHangTotNghiep.RemoveAt(idx)
    End Sub
    ''' <summary>
    ''' Returns the label of the band containing TBCHT, demoted one position when that band's detail
    ''' scores fall short.
    ''' </summary>
    Public Function XepHangTotNghiep(ByVal TBCHT As Double, ByVal dt As DataTable) As String
        For i As Integer = 0 To mXepHangTotNghiep.Count - 1
            ' Ranges are half-open, so a score equal to Den_diem belongs to the next band, not
            ' this one.
            If CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Tu_diem <= TBCHT And CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Den_diem > TBCHT Then
                ' Only IDs 1, 2 and 3 can be demoted, using thresholds 8, 7 and 6. Example: TBCHT
                ' 8.7 lands in ID 1, and a row with TBCHP 7.5 (< 8) makes this return the label at
                ' i + 1.
                If CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang = 1 Then
                    If Check_dk_ha_bac(8, dt) = True Then
                        ' Requires a band stored after the matched one in the list.
                        Return CType(mXepHangTotNghiep(i + 1), XepHangTotNghiepQC40).Xep_hang
                    End If
                ElseIf CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang = 2 Then
                    If Check_dk_ha_bac(7, dt) = True Then
                        Return CType(mXepHangTotNghiep(i + 1), XepHangTotNghiepQC40).Xep_hang
                    End If
                ElseIf CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang = 3 Then
                    If Check_dk_ha_bac(6, dt) = True Then
                        Return CType(mXepHangTotNghiep(i + 1), XepHangTotNghiepQC40).Xep_hang
                    End If
                End If
                ' Reached for other IDs, or when no row is below the threshold.
                Return CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Xep_hang
            End If
        Next
        ' An empty string means no band contains the score.
        Return ""
    End Function
    ''' <summary>
    ''' Same scan over the second range pair, with no demotion and no table.
    ''' </summary>
    Public Function XepHangTotNghiep(ByVal TBCHT As Double) As String
        For i As Integer = 0 To mXepHangTotNghiep.Count - 1
            If CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Tu_diem_ <= TBCHT And CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Den_diem_ > TBCHT Then
                Return CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Xep_hang
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Mirrors the label lookup step for step but returns the band ID, so both must stay in sync.
    ''' </summary>
    Public Function ID_XepHangTotNghiep(ByVal TBCHT As Double, ByVal dt As DataTable) As Integer
        For i As Integer = 0 To mXepHangTotNghiep.Count - 1
            If CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Tu_diem <= TBCHT And CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Den_diem > TBCHT Then
                If CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang = 1 Then
                    If Check_dk_ha_bac(8, dt) = True Then
                        Return CType(mXepHangTotNghiep(i + 1), XepHangTotNghiepQC40).ID_xep_hang
                    End If
                ElseIf CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang = 2 Then
                    If Check_dk_ha_bac(7, dt) = True Then
                        Return CType(mXepHangTotNghiep(i + 1), XepHangTotNghiepQC40).ID_xep_hang
                    End If
                ElseIf CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang = 3 Then
                    If Check_dk_ha_bac(6, dt) = True Then
                        Return CType(mXepHangTotNghiep(i + 1), XepHangTotNghiepQC40).ID_xep_hang
                    End If
                End If
                Return CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang
            End If
        Next
        ' -1 means no band matched.
        Return -1
    End Function
    Public Function ID_XepHangTotNghiep(ByVal TBCHT As Double) As Integer
        For i As Integer = 0 To mXepHangTotNghiep.Count - 1
            If CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Tu_diem_ <= TBCHT And CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).Den_diem_ > TBCHT Then
                Return CType(mXepHangTotNghiep(i), XepHangTotNghiepQC40).ID_xep_hang
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' True as soon as any row's TBCHP is below Diem; an empty table gives False.
    ''' </summary>
    Public Function Check_dk_ha_bac(ByVal Diem As Integer, ByVal dt As DataTable) As Boolean
        Try
            For i As Integer = 0 To dt.Rows.Count - 1
                If dt.Rows(i)("TBCHP") < Diem Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property ID_xep_hang() As Integer
        Get
            Return mID_xep_hang
        End Get
        Set(ByVal Value As Integer)
            mID_xep_hang = Value
        End Set
    End Property
    Public Property Tu_diem() As Double
        Get
            Return mTu_diem
        End Get
        Set(ByVal Value As Double)
            mTu_diem = Value
        End Set
    End Property
    Public Property Den_diem() As Double
        Get
            Return mDen_diem
        End Get
        Set(ByVal Value As Double)
            mDen_diem = Value
        End Set
    End Property
    ''' <summary>
    ''' The second range, read only by the one-argument overloads.
    ''' </summary>
    Public Property Tu_diem_() As Double
        Get
            Return mTu_diem_
        End Get
        Set(ByVal Value As Double)
            mTu_diem_ = Value
        End Set
    End Property
    Public Property Den_diem_() As Double
        Get
            Return mDen_diem_
        End Get
        Set(ByVal Value As Double)
            mDen_diem_ = Value
        End Set
    End Property
    Public Property Xep_hang() As String
        Get
            Return mXep_hang
        End Get
        Set(ByVal Value As String)
            mXep_hang = Value
        End Set
    End Property
End Class
