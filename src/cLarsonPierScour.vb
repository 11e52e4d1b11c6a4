''' <summary>
''' Collects per-pier scour results (depth, two scour values and factors) in a 1-based list and
''' returns them by index. AddPier appends one pier at a time, and NumPiers gives the highest valid
''' index.
''' </summary>
Public Class cLarsonPierScour
    'contains the Larson Pier scour estimates
    Private mNumPiers As Integer
    ''' <summary>
    ''' Element 0 is created empty by the constructor and never filled; piers occupy 1 to mNumPiers
    ''' in the order added.
    ''' </summary>
    Private PierInfo() As PierInfoType

    Private Structure PierInfoType
        Dim SortedIndexNum As Integer
        Dim DepthAtPier As Double
        Dim LarsonPierScour As Double
        Dim CSU_K4 As Double 'computed only for converence
        Dim CSU_KTotal As Double  'computed only for convergence
        Dim CSUPierScour As Double 'computed only for convergence
        Dim PierStation As Double
    End Structure


    Public Sub New()
        mNumPiers = 0  'startup with no piers
        ReDim PierInfo(mNumPiers)
    End Sub

    ''' <summary>
    ''' Values are copied into the new element; the ByRef arguments are only read, so the caller's
    ''' variables are not changed.
    ''' </summary>
    Public Sub AddPier(ByVal SortedIndexNum As Integer, ByVal DepthAtPier As Double, ByVal LarsonPierScour As Double, ByVal CSU_K4 As Double, ByRef CSUKTotal As Double, ByRef CSUPierScour As Double, ByRef PierStation As Double)

        'add a pier to the collection
        mNumPiers = mNumPiers + 1
        ReDim Preserve PierInfo(mNumPiers)
        PierInfo(mNumPiers).SortedIndexNum = SortedIndexNum
        PierInfo(mNumPiers).DepthAtPier = DepthAtPier
        PierInfo(mNumPiers).LarsonPierScour = LarsonPierScour
        PierInfo(mNumPiers).CSU_K4 = CSU_K4
        PierInfo(mNumPiers).CSU_KTotal = CSUKTotal
        PierInfo(mNumPiers).CSUPierScour = CSUPierScour
        PierInfo(mNumPiers).PierStation = PierStation

    End Sub

    Public Function NumPiers() As Integer
        Return (mNumPiers)
    End Function
    ''' <summary>
    ''' Returns the LarsonPierScour field of pier i; valid indexes run from 1 to NumPiers.
    ''' </summary>
    Public Function LaursenPierScour(ByVal i As Integer) As Double
        Return (PierInfo(i).LarsonPierScour)
    End Function
    Public Function CSUPierScour(ByVal i As Integer) As Double
        Return (PierInfo(i).CSUPierScour)
    End Function
    Public Function SortedIndexNum(ByVal i As Integer) As Integer
        Return (PierInfo(i).SortedIndexNum)
    End Function
    Public Function DepthAtPier(ByVal i As Integer) As Double
        Return (PierInfo(i).DepthAtPier)
    End Function
    Public Function CSU_K4(ByVal i As Integer) As Double
        Return (PierInfo(i).CSU_K4)
    End Function
    Public Function CSU_KTotal(ByVal i As Integer) As Double
        Return (PierInfo(i).CSU_KTotal)
    End Function
End Class
