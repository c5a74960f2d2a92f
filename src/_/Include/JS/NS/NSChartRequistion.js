// Chart Requisition page: joins the page's controls to its hidden server buttons (BtnShow, btnadvsav, Btndummy)
// and defines the functions that the code-behind registers. The bindings are delegated from the document,
// so they hold after each UpdatePanel partial update.

function LoadChartsData() {
    $(document).on('click', '#divimgSearch', function () {
        $('#BtnShow').click();
    });
    $(document).on('keydown', '#txtPatientID', function (e) {
        // Enter, or the keydown that Page_Load triggers for from=Patientsearch
        if (!e.originalEvent || e.which === 13) {
            e.preventDefault();
            $('#BtnShow').click();
        }
    });
    $(document).on('click', '#btSave', function (e) {
        e.preventDefault();
        $('#btnadvsav').click();
    });
    $(document).on('click', '#btDelete', function (e) {
        e.preventDefault();
        $('#hdnedit').val('D');
        $('#btnadvsav').click();
    });
    $(document).on('click', '#BtnNew', function (e) {
        e.preventDefault(); // its own onclick posts back
    });
    $(document).on('mousedown', function () {
        $('#divMessage').hide();
    });

    var query = new URLSearchParams(window.location.search);
    if (query.get('from') === 'ChartSearch' && query.get('slno')) {
        $('#hidslnosearch').val(query.get('slno'));
        $('#Btndummy').click();
    } else if (query.get('from') === 'Patientsearch' && $('#txtPatientID').val() !== '') {
        // the server's own trigger ran before the field existed: give it again
        $('#txtPatientID').keydown();
    }
}

// The code-behind's script blocks run before the form's controls are parsed on a full load: each waits for the document.
function SetDateTimePicker() {
    $(function () {
        if ($('#txtDate').val() === '') {
            var now = new Date(), two = function (n) { return (n < 10 ? '0' : '') + n; };
            $('#txtDate').val(two(now.getDate()) + '/' + two(now.getMonth() + 1) + '/' + now.getFullYear() + ' ' +
                two(now.getHours() % 12 || 12) + ':' + two(now.getMinutes()) + ':' + two(now.getSeconds()) +
                (now.getHours() < 12 ? ' AM' : ' PM'));
        }
    });
}

// kind: Info, Warning or Error
function ShowError(kind, message) {
    $(function () {
        $('#divMessage').attr('class', 'divNormalMessage ' + kind).text(message).show();
    });
}

function scrolltbl() {
    $(function () {
        $('#divchartOutDetails').css('overflow-y', 'auto');
    });
}

function showtitlebar() {
    $(function () {
        $('.ui-dialog-titlebar').show();
        $('.TitleDisplay').show();
    });
}
