''' <summary>
''' The rules the jobs rest on that need no device: random draws, numbers read from the device,
''' the 30-day restore rule, database values, the person and food types, required fields.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub RandomDrawsStayInTheirRangeAndAClosedRangeGivesZero()
        Dim Main As New FrmRentador
        ' RndNumBetween2 gives 0 whenever the upper bound is not above the lower one, both for
        ' equal bounds and for reversed ones.
        Assert.Equal(0, Main.RndNumBetween2(8, 8))
        Assert.Equal(0, Main.RndNumBetween2(9, 8))
        Dim Seen As New HashSet(Of Integer)
        ' Over 400 draws, the check after the loop expects all four values 5, 6, 7 and 8 to
        ' appear, so both bounds are included. Every RndNum(3) draw must also stay within 1 to 3.
        For Draw As Integer = 1 To 400
            Seen.Add(Main.RndNumBetween2(5, 8))
            Assert.InRange(Main.RndNum(3), 1, 3)
        Next
        Assert.Equal({5, 6, 7, 8}, Seen.OrderBy(Function(n) n).ToArray())
        Assert.Equal(1, Main.RndNum(0))
    End Sub

    <Fact>
    Public Sub ContactValuesAreReadFromShortNumbersOnly()
        Dim Main As New FrmRentador
        ' The spaces are trimmed before reading. A five-digit text and an empty text both give 0.
        Assert.Equal(450, Main.RcvIsNum(" 450 "))
        Assert.Equal(0, Main.RcvIsNum("12345"))
        Assert.Equal(0, Main.RcvIsNum(""))
    End Sub

    <Fact>
    Public Sub ATherapyIsRestoredUpTo30DaysAfterItsUpdate()
        Dim Main As New FrmRentador
        ' The 30-day bound is inclusive: a date 30 days back counts and one 31 days back does not.
        ' An empty date gives False.
        Assert.True(Main.CompDates(Today.AddDays(-30).ToString("yyyy-MM-dd")))
        Assert.True(Main.CompDates(Today.ToString("yyyy-MM-dd")))
        Assert.False(Main.CompDates(Today.AddDays(-31).ToString("yyyy-MM-dd")))
        Assert.False(Main.CompDates(""))
    End Sub

    <Fact>
    Public Sub DatabaseValuesAreCleanedByType()
        Assert.Equal("N/A", [Global].CheckDBNull(DBNull.Value))
        ' Apart from turning DBNull into N/A, CheckDBNull replaces each single quote with an
        ' exclamation mark. When a type is given, DBNull becomes 0 or 0.0, and any other value is
        ' returned as it is.
        Assert.Equal("O!BRIEN", [Global].CheckDBNull("O'BRIEN"))
        Assert.Equal(0, [Global].CheckDBNull(DBNull.Value, [Global].enumObjectType.IntType))
        Assert.Equal(0.0, [Global].CheckDBNull(DBNull.Value, [Global].enumObjectType.DblType))
        Assert.Equal(7, [Global].CheckDBNull(7, [Global].enumObjectType.IntType))
    End Sub

    <Fact>
    Public Sub PersonsAndFoodsShowTheirNames()
        ' A person is shown as last name, " - ", first name. A food shows its name, or N/A when
        ' the name is empty.
        Assert.Equal("PAPAS - NIKOS", New [Global].PersonType(4, "NIKOS", "PAPAS").ToString())
        Assert.Equal("MILK", New [Global].FoodType(10, 1, 2, "MILK").ToString())
        Assert.Equal("N/A", New [Global].FoodType(10, 1, 2, "").ToString())
    End Sub

    <Fact>
    Public Sub EveryEmptyPersonFieldCountsAsAMistake()
        [Global].W_LName = "PAPAS" : [Global].W_FName = "NIKOS" : [Global].W_Hght = "170" : [Global].W_Weight = "70"
        Assert.Equal(0, [Global].ChkInputFields())
        ' Each empty field counts once, so clearing two of the four filled fields gives 2.
        [Global].W_LName = "" : [Global].W_Weight = ""
        Assert.Equal(2, [Global].ChkInputFields())
    End Sub
End Class
