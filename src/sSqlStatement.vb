' DRADAZO SALES TAX REPORTS
''' <summary>
''' Builds the sales tax report query text once, in the constructor, and holds it in SqlStatement.
''' Nothing here opens a connection or runs the query.
''' </summary>
Public Class sSqlStatement

    ''' <summary>
    ''' Holds the whole SELECT text, and every constructor overwrites the empty initial value
    ''' through CreateSqlStatement. The query keeps only shipments with status 'shipped' whose
    ''' ship_date lies between the two dates, bounds included, that go from the warehouse to a
    ''' shipping address or back, and whose assoc_entity is 'order' or 'return'. The test
    ''' oh.cancelled = 'n' also drops shipments with no matching order_data row, because the
    ''' outer-joined NULL fails it. Inventory at location '3' and items with zero shipping_weight
    ''' are left out.
    ''' </summary>
    Private _sSqlStatement As String = ""
    ''' <summary>
    ''' Mirrors the flag the text was built with. CreateSqlStatement sets it before building, so
    ''' reading IncludeChannel right after construction tells whether the CHANNEL column is present.
    ''' </summary>
    Private _bIncludeChannel As Boolean

    ''' <summary>
    ''' The text ends after ORDER BY oh.order_num with no terminator. Rows are grouped by shipment,
    ''' order item and accounting-summary item, so an order split over two shipments gives one row
    ''' per item in each shipment, and all rows of one order come out together.
    ''' </summary>
    Public Property SqlStatement As String
        Get
            ' The DIST_ columns come from the shipping contact found through the item's
            ' order_shipping_details, and the BUYER_ columns come from the order's billing
            ' contact. Inner joins drop order items that have no shipping-detail row, while a
            ' missing contact only leaves NULL columns.
            Return _sSqlStatement
        End Get
        Set(ByVal value As String)
            ' Takes any text as is, with no check. IncludeChannel is not changed to match, so
            ' after a replacement it no longer tells whether the text has a CHANNEL column.
            _sSqlStatement = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this after construction leaves SqlStatement unchanged, because the statement is
    ''' only built in the constructors.
    ''' </summary>
    Public Property IncludeChannel As Boolean
        Get
            ' Reports the flag last stored, either by construction or by the setter below.
            Return _bIncludeChannel
        End Get
        Set(ByVal value As Boolean)
            _bIncludeChannel = value
        End Set
    End Property

    ''' <summary>
    ''' This overload is the full form. The other four constructors pass defaults into the same
    ''' builder: Date.Now for a missing end, 1900-01-01 for a missing start, and False for a missing
    ''' channel flag.
    ''' </summary>
    Public Sub New(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, ByVal bIncludeChannel As Boolean)
        ' Nothing checks that dateStart comes before dateEnd. If it doesn't, the WHERE matches no
        ' row and the query returns an empty result rather than an error.
        CreateSqlStatement(dateStart, dateEnd, bIncludeChannel)
    End Sub

    ''' <summary>
    ''' New(dateStart, dateEnd) and New(dateStart, bIncludeChannel) differ only in the type of the
    ''' second argument, so a Boolean second argument selects this overload.
    ''' </summary>
    Public Sub New(ByVal dateStart As DateTime, ByVal bIncludeChannel As Boolean)
        ' dateEnd is taken when the object is created, so shipments made after that moment stay
        ' out even if the query runs later.
        CreateSqlStatement(dateStart, Date.Now, bIncludeChannel)
    End Sub

    ''' <summary>
    ''' Leaves CHANNEL out, so PRODUCT_DESCRIPTION directly follows BRAND in the result.
    ''' </summary>
    Public Sub New(ByVal dateStart As DateTime, ByVal dateEnd As DateTime)
        CreateSqlStatement(dateStart, dateEnd, False)
    End Sub

    ''' <summary>
    ''' With only a start, rows run from dateStart to the moment of construction, without CHANNEL.
    ''' </summary>
    Public Sub New(ByVal dateStart As DateTime)
        CreateSqlStatement(dateStart, Date.Now, False)
    End Sub

    ''' <summary>
    ''' Builds the text at once like the other constructors, and IncludeChannel reads False
    ''' afterwards.
    ''' </summary>
    Public Sub New()
        ' 1900-01-01 serves as an open lower bound, so this covers every shipment up to now.
        CreateSqlStatement(DateSerial(1900, 1, 1), Date.Now, False)
    End Sub

    ''' <summary>
    ''' Builds the MySQL-dialect query (IFNULL, IF, UCASE, DATE). Each result row is one shipment,
    ''' order item and accounting-summary group. COUNT(i.inventory_id) in that group is the number
    ''' of units of the item in the shipment.
    ''' </summary>
    Private Sub CreateSqlStatement(ByVal dateStart As DateTime, ByVal dateEnd As DateTime, Optional ByVal bIncludeChannel As Boolean = False)

        ' The three price columns share one per-unit net amount. It is oi.base_price minus
        ' (SUM(promotions)+SUM(adjustments))/SUM(quantity) over the item's accounting_summary_item
        ' rows, divided by the pack value (1 when there is none) and rounded to two places.
        ' Example: base_price 60.00 with 12.00 over quantity 2 gives 54.00, and pack value 6 gives
        ' 9.00. PRICE_PER_BOTTLE always carries it. PRICE_FOOD carries it only when the model has
        ' a custom_food_data row, and PRICE_OTHER only when it has none; the other column gets 0.
        ' With no summary rows the sums are NULL, and so are the prices.
        _bIncludeChannel = bIncludeChannel

        ' Empty, '0' and NULL TTB numbers all give the same zero-filled placeholder.
        _sSqlStatement = "SELECT " & vbNewLine & _
                        vbTab & "  oh.order_num AS 'NUM_INVOICE'" & vbNewLine & _
                        vbTab & ",  '' AS 'LINE_INVOICE'" & vbNewLine & _
                        vbTab & ",  DATE(oh.stamp) AS 'DATE_INVOICE'" & vbNewLine & _
                        vbTab & ",  c_ship.company AS 'DIST_NAME'" & vbNewLine & _
                        vbTab & ",  c_ship.first_name AS 'DIST_NAME_FIRST'" & vbNewLine & _
                        vbTab & ",  c_ship.last_name AS 'DIST_NAME_LAST'" & vbNewLine & _
                        vbTab & ",  c_ship.address_line_1 AS 'DIST_ADDR'" & vbNewLine & _
                        vbTab & ",  c_ship.city AS 'DIST_CITY'" & vbNewLine & _
                        vbTab & ",  ship_state.state_code AS 'DIST_STATE'" & vbNewLine & _
                        vbTab & ",  c_ship.postal_code AS 'DIST_ZIP'" & vbNewLine & _
                        vbTab & ",  c_ship.date_of_birth AS 'DIST_DOB'" & vbNewLine & _
                        vbTab & ",  c_bill.first_name AS 'BUYER_NAME_FIRST'" & vbNewLine & _
                        vbTab & ",  c_bill.last_name AS 'BUYER_NAME_LAST'" & vbNewLine & _
                        vbTab & ",  c_bill.address_line_1 'BUYER_ADDR'" & vbNewLine & _
                        vbTab & ",  c_bill.city AS 'BUYER_CITY'" & vbNewLine & _
                        vbTab & ",  bill_state.state_code AS 'BUYER_STATE'" & vbNewLine & _
                        vbTab & ",  c_bill.postal_code AS 'BUYER_ZIP'" & vbNewLine & _
                        vbTab & ",  c_bill.date_of_birth AS 'BUYER_DOB'" & vbNewLine & _
                        vbTab & ",  IFNULL(it.label, m.part_num) AS 'PRODUCT_ID'" & vbNewLine & _
                        vbTab & ",  CASE it.custom_ttb_number" & vbNewLine & _
                        vbTab & vbTab & vbTab & "WHEN '' THEN '00000-000-000000'" & vbNewLine & _
                        vbTab & vbTab & vbTab & "WHEN '0' THEN '00000-000-000000'" & vbNewLine & _
                        vbTab & vbTab & vbTab & "ELSE IFNULL(it.custom_ttb_number,'00000-000-000000')" & vbNewLine & _
                        vbTab & vbTab & vbTab & "END AS 'PRODUCT_TTB'" & vbNewLine & _
                        vbTab & ",  mfr.name AS 'BRAND'" & vbNewLine

        ' The CHANNEL column goes between BRAND and PRODUCT_DESCRIPTION, so every later column
        ' moves one position when it is on. It needs no tab or newline of its own, because the
        ' previous piece ends with vbNewLine and the next one starts with vbTab.
        If bIncludeChannel Then
            ' Only the column is optional; the channels join is always in FROM. Being an outer
            ' join, it keeps rows whose order item has no channel, and those rows show a NULL
            ' CHANNEL. A caller reading columns by position has to check IncludeChannel to know
            ' whether this extra column is there.
            _sSqlStatement &= ",  channel.label AS 'CHANNEL'"
        End If

        ' When m.type is '7', appellation, alcohol, vintage, class and bottle size come from the
        ' multi-pack tables instead of custom_wine_data.
        _sSqlStatement &=
                        vbTab & ",  m.name AS 'PRODUCT_DESCRIPTION'" & vbNewLine & _
                        vbTab & ",  (CASE m.type" & vbNewLine & _
                        vbTab & vbTab & vbTab & "WHEN '7' THEN multi_app.value " & vbNewLine & _
                        vbTab & vbTab & vbTab & "ELSE app.value" & vbNewLine & _
                        vbTab & vbTab & "END) AS 'APPELLATION'" & vbNewLine & _
                        vbTab & ",  (CASE m.type" & vbNewLine & _
                        vbTab & vbTab & vbTab & "WHEN '7' THEN CAST(multi.custom_alcohol_content AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & vbTab & "ELSE CAST(cwd.custom_alcohol_content AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & "END) AS 'PCT_ALCOHOL'" & vbNewLine & _
                        vbTab & ",  (CASE m.type" & vbNewLine & _
                        vbTab & vbTab & vbTab & "WHEN '7' THEN multi_vin.value" & vbNewLine & _
                        vbTab & vbTab & vbTab & "ELSE vin.value " & vbNewLine & _
                        vbTab & vbTab & "END) AS 'VINTAGE'" & vbNewLine & _
                        vbTab & ",  (CASE (CASE m.type WHEN '7' THEN multi.custom_wine_type ELSE cwd.custom_wine_type END)" & vbNewLine & _
                        vbTab & vbTab & "  WHEN '1' THEN 'WINE'" & vbNewLine & _
                        vbTab & vbTab & "  WHEN '2' THEN 'WINE'" & vbNewLine & _
                        vbTab & vbTab & "  WHEN '3' THEN 'WINE'" & vbNewLine & _
                        vbTab & vbTab & "  WHEN '4' THEN 'SPARK'" & vbNewLine & _
                        vbTab & vbTab & "  ELSE 'OTHER'" & vbNewLine & _
                        vbTab & vbTab & "END) AS 'CLASS'" & vbNewLine & _
                        vbTab & ",  1 AS 'CONTAINERS'" & vbNewLine & _
                        vbTab & ",  COUNT(i.inventory_id) AS 'PACK'" & vbNewLine & _
                        vbTab & ",  REPLACE((CASE m.type WHEN '7' THEN multi_bot_size.value ELSE custom_bottle_size_values.value END)," & vbNewLine & _
                        vbTab & "   REPLACE(" & vbNewLine & _
                        vbTab & vbTab & "REPLACE(" & vbNewLine & _
                        vbTab & vbTab & " REPLACE(" & vbNewLine & _
                        vbTab & vbTab & "  REPLACE(" & vbNewLine & _
                        vbTab & vbTab & "   REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & "REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & " REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & "  REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & "   REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & " REPLACE((CASE m.type WHEN '7' THEN multi_bot_size.value ELSE custom_bottle_size_values.value END)," & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "  '1',''),'2',''),'3',''),'4',''),'5',''),'6',''),'7',''),'8',''),'9',''),'0',''),'.',''),'') AS 'BOT_SIZE'" & vbNewLine & _
                        vbTab & ",  UCASE(REPLACE(" & vbNewLine & _
                        vbTab & vbTab & "REPLACE(" & vbNewLine & _
                        vbTab & vbTab & " REPLACE(" & vbNewLine & _
                        vbTab & vbTab & "  REPLACE(" & vbNewLine & _
                        vbTab & vbTab & "   REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & "REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & " REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & "  REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & "   REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "REPLACE(" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & " REPLACE((CASE m.type WHEN '7' THEN multi_bot_size.value ELSE custom_bottle_size_values.value END)," & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "  '1',''),'2',''),'3',''),'4',''),'5',''),'6',''),'7',''),'8',''),'9',''),'0',''),'.','')) AS 'BOT_UNIT'" & vbNewLine & _
                        vbTab & ",  CAST(" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "(oi.base_price - " & vbNewLine & _
                        vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "(SUM(asi.promotions) + SUM(asi.adjustments)) / SUM(asi.quantity)" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & ")" & vbNewLine & _
                        vbTab & vbTab & vbTab & "/ CAST(IFNULL(multi_pack.value, 1) AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & "AS 'PRICE_PER_BOTTLE'" & vbNewLine & _
                        vbTab & ",  CAST(" & vbNewLine & _
                        vbTab & vbTab & "IF(food.model_id = m.id," & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "(oi.base_price - " & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "(SUM(asi.promotions) + SUM(asi.adjustments)) / SUM(asi.quantity)" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & ")" & vbNewLine & _
                        vbTab & vbTab & ",'0') " & vbNewLine & _
                        vbTab & vbTab & "/ CAST(IFNULL(multi_pack.value, 1) AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & "AS 'PRICE_FOOD'" & vbNewLine & _
                        vbTab & ",  CAST(IF(food.model_id = m.id, '0'," & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "(oi.base_price - " & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "(SUM(asi.promotions) + SUM(asi.adjustments)) / SUM(asi.quantity)" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & ")" & vbNewLine & _
                        vbTab & vbTab & ") " & vbNewLine & _
                        vbTab & vbTab & "/ CAST(IFNULL(multi_pack.value, 1) AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & "AS 'PRICE_OTHER'" & vbNewLine & _
                        vbTab & ",  CASE s.source" & vbNewLine & _
                        vbTab & vbTab & vbTab & "WHEN 'warehouse' THEN" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "CASE m.type" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN '7' THEN" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CAST(CAST(oi.sales_tax_total AS DECIMAL(10,2)) / CAST(oi.quantity AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "ELSE" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CAST(CAST(oi.sales_tax_total AS DECIMAL(10,2)) / CAST(oi.quantity AS DECIMAL) * CAST(COUNT(i.inventory_id) AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "END" & vbNewLine & _
                        vbTab & vbTab & vbTab & "ELSE" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "CASE m.type" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHEN '7' THEN" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CAST(-1 * CAST(oi.sales_tax_total AS DECIMAL(10,2)) / CAST(oi.quantity AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & "ELSE" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "CAST(-1 * CAST(oi.sales_tax_total AS DECIMAL(10,2)) / CAST(oi.quantity AS DECIMAL) * CAST(COUNT(i.inventory_id) AS DECIMAL) AS DECIMAL(10,2))" & vbNewLine & _
                        vbTab & vbTab & vbTab & vbTab & "END" & vbNewLine & _
                        vbTab & "   END AS 'PRICE_SALES_TAX'" & vbNewLine & _
                        vbTab & ",  'N' AS 'IS_SAMPLE'" & vbNewLine & _
                        vbTab & ",  'N' AS 'IS_FOREIGN'" & vbNewLine & _
                        vbTab & ",  DATE(s.ship_date) AS 'DATE_SHIP'" & vbNewLine & _
                        vbTab & ", CAST(CAST(CASE m.type WHEN '7' THEN 1 ELSE COUNT(i.inventory_id) END AS DECIMAL) * CAST((SELECT oh1.shipping_cost / SUM(oi1.quantity)" & vbNewLine & _
                        vbTab & vbTab & "  FROM zenrolix.order_data oh1" & vbNewLine & _
                        vbTab & vbTab & "  INNER JOIN zenrolix.order_items oi1" & vbNewLine & _
                        vbTab & vbTab & vbTab & "  ON oh1.order_num = oi1.order_num" & vbNewLine & _
                        vbTab & vbTab & "  WHERE oh1.order_num = oh.order_num" & vbNewLine & _
                        vbTab & vbTab & "  GROUP BY oh1.order_num) AS DECIMAL(10,4)) AS DECIMAL(10,2)) AS 'PRICE_SHIPPING'" & vbNewLine & _
                        vbTab & ",  UCASE(shiptype.type) AS 'CARRIER_CODE'" & vbNewLine & _
                        vbTab & ",  s.tracking_num AS 'TRACKING_NUMBER'" & vbNewLine & _
                        vbTab & ",  ''  AS 'CASE_TYPE'" & vbNewLine & _
                        vbTab & ", s.Custom_Carrier_Code AS 'CUSTOM_CARRIER_CODE'" & vbNewLine & _
                        "FROM zenrolix.shipments s" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.order_data oh  " & vbNewLine & _
                        vbTab & "ON s.assoc_entity_id = oh.order_num" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.contacts c_bill  " & vbNewLine & _
                        vbTab & "ON c_bill.id = oh.billing_contact_id  " & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.states bill_state " & vbNewLine & _
                        vbTab & "ON bill_state.id = c_bill.state_id " & vbNewLine & _
                        "INNER JOIN zenrolix.shipment_boxes sb" & vbNewLine & _
                        vbTab & "ON sb.shipment_id = s.id" & vbNewLine & _
                        "INNER JOIN zenrolix.shipment_box_inventory sbi" & vbNewLine & _
                        vbTab & "ON sbi.shipment_box_id = sb.id" & vbNewLine & _
                        "INNER JOIN zenrolix.inventory i" & vbNewLine & _
                        vbTab & "ON sbi.inventory_id = i.id AND i.inventory_location_id <> '3'" & vbNewLine & _
                        "INNER JOIN zenrolix.order_items oi" & vbNewLine & _
                        vbTab & "ON oi.id = i.assoc_entity_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.channels channel" & vbNewLine & _
                        vbTab & "ON channel.id = oi.channel_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.models m" & vbNewLine & _
                        vbTab & "ON m.id = oi.model_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_wine_data cwd" & vbNewLine & _
                        vbTab & "ON cwd.model_id = m.id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_wine_multi_pack_data multi" & vbNewLine & _
                        vbTab & "ON multi.model_id = m.id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_food_data food" & vbNewLine & _
                        vbTab & "ON food.model_id = m.id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.inventory_types it" & vbNewLine & _
                        vbTab & "ON it.label = m.part_num" & vbNewLine & _
                        "INNER JOIN zenrolix.order_item_shipping_details oisd" & vbNewLine & _
                        vbTab & "ON oisd.ordered_item_id = oi.id" & vbNewLine & _
                        "INNER JOIN zenrolix.order_shipping_details osd" & vbNewLine & _
                        vbTab & "ON osd.id = oisd.order_shipping_detail_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.contacts c_ship" & vbNewLine & _
                        vbTab & "ON c_ship.id = osd.shipping_contact_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.states ship_state" & vbNewLine & _
                        vbTab & "ON ship_state.id = c_ship.state_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.carrier_shipping_methods shiptype" & vbNewLine & _
                        vbTab & "ON shiptype.id = s.custom_carrier_code" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_bottle_size_values" & vbNewLine & _
                        vbTab & "ON custom_bottle_size_values.id = cwd.custom_bottle_size" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_bottle_size_values multi_bot_size" & vbNewLine & _
                        vbTab & "ON multi_bot_size.id = multi.custom_bottle_size" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.manufacturers mfr" & vbNewLine & _
                        vbTab & "ON mfr.id = m.manufacturer_id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_appellation_values app" & vbNewLine & _
                        vbTab & "ON app.id = cwd.custom_appellation" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_appellation_values multi_app" & vbNewLine & _
                        vbTab & "ON multi_app.id = multi.custom_appellation" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_vintage_values vin" & vbNewLine & _
                        vbTab & "ON vin.id = cwd.custom_vintage" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_vintage_values multi_vin" & vbNewLine & _
                        vbTab & "ON multi_vin.id = multi.custom_vintage" & vbNewLine & _
                        "LEFT OUTER JOIN (SELECT DISTINCT order_item_id FROM zenrolix.order_item_adjustments) adj" & vbNewLine & _
                        vbTab & "ON adj.order_item_id = oi.id" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.accounting_summary_item asi" & vbNewLine & _
                        vbTab & "ON asi.assoc_entity_id = oi.id AND asi.assoc_entity = 'order item'" & vbNewLine & _
                        "LEFT OUTER JOIN zenrolix.custom_pack_values multi_pack" & vbNewLine & _
                        vbTab & "ON multi_pack.id = multi.custom_pack" & vbNewLine & _
                        "WHERE s.ship_date >= '" & Common.DateToString(dateStart) & "' " & vbNewLine & _
                        vbTab & "AND s.ship_date <= '" & Common.DateToString(dateEnd) & "'" & vbNewLine & _
                        vbTab & "AND ((s.source = 'warehouse' AND s.destination = 'shipping address')" & vbNewLine & _
                        vbTab & vbTab & "OR s.source = 'shipping address' AND s.destination = 'warehouse' )" & vbNewLine & _
                        vbTab & "AND s.assoc_entity IN ('order', 'return')" & vbNewLine & _
                        vbTab & "AND oh.cancelled = 'n'" & vbNewLine & _
                        vbTab & "AND s.status = 'shipped'" & vbNewLine & _
                        vbTab & "AND i.shipping_weight <> 0" & vbNewLine & _
                        "GROUP BY s.id, i.assoc_entity_id, asi.assoc_entity_id" & vbNewLine & _
                        "ORDER BY oh.order_num"
    End Sub

End Class
