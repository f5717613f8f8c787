''' <summary>
''' Holds eighteen separate string slots, each read and written only through its own numbered pair,
''' GetItemNN and SetItemNN, which touch the field with the same number and nothing else. No slot
''' depends on another: calling SetItem07 with "x" makes GetItem07 return "x" while the other
''' seventeen values stay as they were. Values are stored exactly as passed, with no checks or
''' conversion, and a new setter call simply overwrites the previous one. Before any setter runs,
''' each getter returns Nothing, since the fields are never initialised. The class is sealed, so it
''' cannot be extended with further slots by inheritance.
''' </summary>
Public NotInheritable Class RecordFields

    Dim _item01 As String
    Dim _item02 As String
    Dim _item03 As String
    Dim _item04 As String
    Dim _item05 As String
    Dim _item06 As String
    Dim _item07 As String
    Dim _item08 As String
    Dim _item09 As String
    Dim _item10 As String
    Dim _item11 As String
    Dim _item12 As String
    Dim _item13 As String
    Dim _item14 As String
    Dim _item15 As String
    Dim _item16 As String
    Dim _item17 As String
    Dim _item18 As String

    Public Function GetItem01() As String
        Return _item01

    End Function
    Public Sub SetItem01(ByVal A As String)

        _item01 = A

    End Sub

    Public Function GetItem02() As String
        Return _item02

    End Function
    Public Sub SetItem02(ByVal A As String)

        _item02 = A

    End Sub

    Public Function GetItem03() As String
        Return _item03

    End Function
    Public Sub SetItem03(ByVal A As String)

        _item03 = A

    End Sub

    Public Function GetItem04() As String
        Return _item04

    End Function
    Public Sub SetItem04(ByVal A As String)

        _item04 = A

    End Sub

    Public Function GetItem05() As String
        Return _item05

    End Function
    Public Sub SetItem05(ByVal A As String)

        _item05 = A

    End Sub

    Public Function GetItem06() As String
        Return _item06

    End Function
    Public Sub SetItem06(ByVal A As String)

        _item06 = A

    End Sub

    Public Function GetItem07() As String
        Return _item07

    End Function
    Public Sub SetItem07(ByVal A As String)

        _item07 = A

    End Sub

    Public Function GetItem08() As String
        Return _item08

    End Function
    Public Sub SetItem08(ByVal A As String)

        _item08 = A

    End Sub

    Public Function GetItem09() As String
        Return _item09

    End Function
    Public Sub SetItem09(ByVal A As String)

        _item09 = A

    End Sub

    Public Function GetItem10() As String
        Return _item10

    End Function
    Public Sub SetItem10(ByVal A As String)

        _item10 = A

    End Sub

    Public Function GetItem11() As String
        Return _item11

    End Function
    Public Sub SetItem11(ByVal A As String)

        _item11 = A

    End Sub

    Public Function GetItem12() As String
        Return _item12

    End Function
    Public Sub SetItem12(ByVal A As String)

        _item12 = A

    End Sub

    Public Function GetItem13() As String
        Return _item13

    End Function
    Public Sub SetItem13(ByVal A As String)

        _item13 = A

    End Sub

    Public Function GetItem14() As String
        Return _item14

    End Function
    Public Sub SetItem14(ByVal A As String)

        _item14 = A

    End Sub

    Public Function GetItem15() As String
        Return _item15

    End Function
    Public Sub SetItem15(ByVal A As String)

        _item15 = A

    End Sub

    Public Function GetItem16() As String
        Return _item16

    End Function
    Public Sub SetItem16(ByVal A As String)

        _item16 = A

    End Sub

    Public Function GetItem17() As String
        Return _item17

    End Function
    Public Sub SetItem17(ByVal A As String)

        _item17 = A

    End Sub

    Public Function GetItem18() As String
        Return _item18

    End Function
    Public Sub SetItem18(ByVal A As String)

        _item18 = A

    End Sub

End Class
