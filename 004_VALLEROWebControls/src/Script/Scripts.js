// Client scripts of GridViewRowSelectorCheckBox, served through WebResource.axd.

// Gives the row of a row box its style: selectedClass when checked (bold when bold is 'true'),
// else rowClass for rowState '0' and altRowClass for any other state.
function HighlightSelected(box, rowState, selectedClass, rowClass, altRowClass, bold)
{
    var row = box.parentNode.parentNode;
    if (box.checked)
    {
        row.className = selectedClass;
        row.style.fontWeight = String(bold) == 'true' ? 'bold' : '';
    }
    else
    {
        row.className = String(rowState) == '0' ? rowClass : altRowClass;
        row.style.fontWeight = '';
    }
}

// Sets the box in column cellIndex of every data row to the header box's state.
function SelectAll(headerBoxId, gridId, cellIndex, selectedClass, rowClass, altRowClass, bold)
{
    var grid = document.getElementById(gridId);
    var checked = document.getElementById(headerBoxId).checked;
    for (var i = 1; i < grid.rows.length; i++)
    {
        var cell = grid.rows[i].cells[cellIndex];
        if (!cell) continue;
        var boxes = cell.getElementsByTagName('input');
        for (var j = 0; j < boxes.length; j++)
        {
            if (boxes[j].type != 'checkbox') continue;
            boxes[j].checked = checked;
            HighlightSelected(boxes[j], i % 2 == 0 ? 1 : 0, selectedClass, rowClass, altRowClass, bold);
        }
    }
}
