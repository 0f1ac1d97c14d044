// Stand-in for the outside date-picker script whose calendar the date box opens; not that calendar.
// NewCal(id, format) asks for the date and puts it in the box; the page's only format is ddmmyyyy.
function NewCal(id, format) {
    var box = document.getElementById(id);
    var value = prompt('Date (dd/mm/yyyy)', box.value);
    if (value !== null) box.value = value;
}
