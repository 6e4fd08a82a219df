// Helpers of the screening pending list: they fill the search fields and show or hide the listed
// rows, working from the bags on screen, whose hidden inputs carry each bag's values.

// The value of the row's hidden input whose id holds name
function RowValue(row, name) {
    return $(row).find("input[id*='" + name + "']").val();
}

// The text of the row's cell at index
function CellText(row, index) {
    return $.trim($(row).children('td').eq(index).text());
}

// The first listed row whose hidden input name holds value
function ListedRow(name, value) {
    return $('#divPendingList tr').filter(function () {
        return RowValue(this, name) == value;
    }).first();
}

function FillRack(bagNo) {
    var row = ListedRow('hidBagNo', bagNo);
    if (row.length > 0) {
        $('#txtRackName').val(CellText(row, 1));
        $('#hdnRackName').val(RowValue(row, 'hidRackID'));
    }
}

function GetLotNoDetailsUpdated() {
    var row = ListedRow('hidSegmentNo', $('#txtSegmentNo').val());
    if (row.length > 0)
        $('#txtLotNo').val(RowValue(row, 'hidLotNo'));
}

function GetBloodGroupType() {
    var row = ListedRow('hidLotNo', $('#txtLotNo').val());
    if (row.length > 0) {
        $('#txtBloodGroup').val(CellText(row, 5));
        $('#hdnBloodGroup').val(RowValue(row, 'hidBloodGroupCode'));
    }
}

// Shows the rows that match every value given and hides the others; the rows carry no date, so
// startDate and endDate are not tested.
function FillCompleDetails(rackName, bagNo, segmentNo, lotNo, bloodGroup, component, bloodVolume, startDate, endDate, rescreening, holded) {
    var filters = { hidRackID: rackName, hidBagNo: bagNo, hidSegmentNo: segmentNo, hidLotNo: lotNo,
        hidBloodGroupCode: bloodGroup, hidComponentCode: component, hidBloodVolume: bloodVolume };

    $('#divPendingList tr').has("input[id*='hidBagNo']").each(function () {
        var row = this, show = true, type = RowValue(row, 'hdnScreeningType');
        $.each(filters, function (name, value) {
            if (value != '' && RowValue(row, name) != value)
                show = false;
        });
        if (rescreening === true || holded === true)
            show = show && ((rescreening === true && type == 'R') || (holded === true && type == 'H'));
        $(row).toggle(show);
    });
}
