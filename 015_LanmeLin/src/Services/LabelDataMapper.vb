' Builds the LabelData for one label from an item record plus caller-supplied barcode, price,
' currency, quantity, weight and dates. The item's remaining fields are copied into the Extra bag
' under fixed keys. A Nothing item is replaced by a new MaxItemInfo, so every field still gets a
' value.
Imports BarcodeTemplate.Core.Data
Imports LanmeLin.Models

Namespace Services
Public Class LabelDataMapper

    Public Function FromItem(item As MaxItemInfo, barcodeValue As String, price As Decimal, currency As String,
                             quantity As Decimal, weight As Decimal, productionDate As Date?, expireDate As Date?) As LabelData
        If item Is Nothing Then item = New MaxItemInfo()

        ' A caller-supplied expiry date overrides the item's ExpireDate, and the chosen value is
        ' used for both ExpDate and Extra("ExpiryDate"). A blank barcode falls back to
        ' item.Barcode, and a blank currency becomes "BD".
        Dim expiry = If(expireDate.HasValue, expireDate, item.ExpireDate)
        Dim ld As New LabelData() With {
            .Barcode = If(String.IsNullOrWhiteSpace(barcodeValue), item.Barcode, barcodeValue),
            .ItemCode = If(item.ItemCode, ""),
            .ProductName = If(item.ProductName, ""),
            .ProductNameAr = If(item.ProductNameAr, ""),
            .Price = price,
            .Currency = If(String.IsNullOrWhiteSpace(currency), "BD", currency),
            .Quantity = quantity,
            .Weight = weight,
            .BatchNo = If(item.BatchRef, ""),
            .ProDate = productionDate,
            .ExpDate = expiry
        }

        ld.Extra("BatchRef") = If(item.BatchRef, "")
        ld.Extra("ProductionDate") = productionDate
        ld.Extra("ExpiryDate") = expiry
        ld.Extra("SupplierItemCode") = If(item.SupplierItemCode, "")
        ld.Extra("Unit") = If(item.Unit, "")
        ld.Extra("StockType") = If(item.StockType, "")
        ld.Extra("OnHand") = item.OnHand
        ld.Extra("PriceBeforeTax") = item.PriceBeforeTax
        ld.Extra("TaxPercentage") = item.TaxPercentage
        ld.Extra("VatIncludePrice") = item.VatIncludePrice
        ld.Extra("BuyPrice") = item.BuyPrice
        ld.Extra("AvgCost") = item.AvgCost
        ld.Extra("LastBuyPrice") = item.LastBuyPrice
        ld.Extra("TaxHeaderId") = item.TaxHeaderId
        ld.Extra("Factor") = item.Factor
        ld.Extra("ForceBatchRef") = item.ForceBatchRef

        Return ld
    End Function

End Class
End Namespace
