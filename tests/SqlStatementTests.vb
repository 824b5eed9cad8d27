''' <summary>
''' Checks the SQL text that sSqlStatement builds. The CHANNEL column appears only when the flag is
''' set, and then sits between BRAND and PRODUCT_DESCRIPTION. The start and end dates enter the
''' ship_date bounds as Common.DateToString text, and without arguments they run from 1900 to the
''' moment of construction.
''' </summary>
Public Class SqlStatementTests

    <Fact>
    Public Sub ChannelFlagAddsChannelColumnAndDatesStandInWhere()
        Dim withChannel As New sSqlStatement(New Date(2020, 3, 1), New Date(2020, 3, 31, 23, 59, 59), True)
        Dim sSql = withChannel.SqlStatement
        Assert.True(withChannel.IncludeChannel)
        Assert.InRange(sSql.IndexOf("AS 'CHANNEL'"), sSql.IndexOf("AS 'BRAND'"), sSql.IndexOf("AS 'PRODUCT_DESCRIPTION'"))
        Assert.Contains("s.ship_date >= '2020-03-01 00:00:00'", sSql)
        Assert.Contains("s.ship_date <= '2020-03-31 23:59:59'", sSql)

        Dim withoutChannel As New sSqlStatement(New Date(2020, 3, 1), New Date(2020, 3, 31))
        Assert.False(withoutChannel.IncludeChannel)
        Assert.DoesNotContain("CHANNEL", withoutChannel.SqlStatement)
    End Sub

    <Fact>
    Public Sub DefaultRangeRunsFrom1900UpToNow()
        Dim before = Common.DateToString(Date.Now)
        Dim sSql = New sSqlStatement().SqlStatement
        Assert.Contains("s.ship_date >= '1900-01-01 00:00:00'", sSql)
        ' 16 is the length of "s.ship_date <= '" and 19 the length of the yyyy-MM-dd HH:mm:ss
        ' text, so this cuts out just the end date.
        Dim sEnd = sSql.Substring(sSql.IndexOf("s.ship_date <= '") + 16, 19)
        ' The fixed-width, zero-padded format orders as text the same way it orders as time, so a
        ' string range works here.
        Assert.InRange(sEnd, before, Common.DateToString(Date.Now))
    End Sub

End Class
