' Tests ValueParse conversions: trimming, DBNull and parse failures fall back to the given
' default, and a Guid gives its own text.
Imports LanriDex

Public Class ValueParseTests

    <Fact>
    Public Sub Parses_values_and_falls_back_to_the_default()
        Assert.Equal("A1", ValueParse.ToStr("  A1 "))
        Assert.Equal("x", ValueParse.ToStr(DBNull.Value, "x"))
        Assert.Equal(42, ValueParse.ToInt(" 42 "))
        ' "3.5" is not a whole number and "3000000000" is beyond Int32, so both give the default
        ' 7.
        Assert.Equal(7, ValueParse.ToInt("3.5", 7))
        Assert.Equal(7, ValueParse.ToInt("3000000000", 7))
        Assert.True(ValueParse.ToBool("YES"))
        Assert.True(ValueParse.ToBool("on", True))
        ' "on" is not one of ToBool's tokens; it gives the default, true in the call above and
        ' false here, while "YES" is read case-insensitively.
        Assert.False(ValueParse.ToBool("on"))
        Assert.Null(ValueParse.ToDate("not a date"))
    End Sub

    <Fact>
    Public Sub A_guid_gives_its_text_not_the_default()
        Dim id = Guid.NewGuid()
        ' A Guid is turned into text even though a default is given.
        Assert.Equal(id.ToString(), ValueParse.ToStr(id, "x"))
    End Sub
End Class
