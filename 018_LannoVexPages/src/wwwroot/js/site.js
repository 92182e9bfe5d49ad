// Report-builder form: dropdowns and text controls whose Configuration_Setting row names a
// Webmethod are filled through the ReportBuiderApi, with the form's fields as the entity data.
(function () {
    var form = document.getElementById('frmReport');
    if (!form) return;
    var auth = 'Basic ' + btoa(form.dataset.apiUser + ':' + form.dataset.apiPassword);

    function formFields() {
        var fields = [];
        new FormData(form).forEach(function (value, name) { fields.push({ name: name, value: String(value) }); });
        return fields;
    }

    function fill(control) {
        var entity = formFields();
        entity.push({ name: 'ControlData', value: control.dataset.control });
        fetch('/ReportBuiderApi/' + control.dataset.webmethod, {
            method: 'POST',
            headers: { 'Content-Type': 'application/json', 'Authorization': auth },
            body: JSON.stringify(entity)
        }).then(function (r) { return r.json(); }).then(function (result) {
            if (typeof result === 'string') result = JSON.parse(result);
            var rows = result.Data ? JSON.parse(result.Data) : [];
            if (control.tagName === 'SELECT') {
                control.innerHTML = '';
                rows.forEach(function (row) {
                    var values = Object.keys(row).map(function (k) { return row[k]; });
                    control.add(new Option(values.length > 1 ? values[1] : values[0], values[0]));
                });
            } else if (rows.length > 0) {
                control.value = Object.keys(rows[0]).map(function (k) { return rows[0][k]; })[0];
            }
        });
    }

    var controls = Array.prototype.slice.call(form.querySelectorAll('[data-webmethod]')).filter(function (c) { return c.dataset.webmethod; });
    controls.forEach(function (c) { if (c.dataset.onload === 'Y') fill(c); });
    // A control whose SqlQuery names another control as {Name} is filled again when that one changes.
    form.addEventListener('change', function (e) {
        controls.forEach(function (c) {
            var query = JSON.parse(c.dataset.control).SqlQuery || '';
            if (c !== e.target && query.toUpperCase().indexOf('{' + e.target.name.toUpperCase() + '}') >= 0) fill(c);
        });
    });
})();
