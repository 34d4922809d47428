// Script file of the admin pages: the page object, the checks of a form before it is posted,
// the phrases of the site's language file and the selection lists that follow another field.

// Page object; the page script adds ValidateForm and turns the checks on with ValidateRequired
function ew_Page(name) {
	this.Name = name;
	this.ValidateRequired = false;
}

// The phrases of lang/english.xml, the file that the server reads them from too
var ewLanguage = {
	Phrase: function(id) {
		if (!this.Phrases) {
			var req = new XMLHttpRequest();
			req.open("GET", "lang/english.xml", false);
			req.send(null);
			this.Phrases = {};
			var list = req.responseXML.getElementsByTagName("phrase");
			for (var i = 0; i < list.length; i++)
				this.Phrases[list[i].getAttribute("id")] = list[i].getAttribute("value");
		}
		return this.Phrases[id];
	}
};

// Whether a field has a value: a selection list an option with a value, a text what isn't blank
function ew_HasValue(elm) {
	return elm.value.replace(/^\s+|\s+$/g, "") != "";
}

// A failed check: tells the user, puts the focus on the field and stops the submit
function ew_OnError(page, elm, msg) {
	alert(msg);
	elm.focus();
	return false;
}

// An empty value or a whole number
function ew_CheckInteger(value) {
	return /^\s*([+-]?\d+)?\s*$/.test(value);
}

// Fills selection list id with the options that the server's lookup (ewlookup.aspx) gives for
// the SQL in s_id. When lft_id has a value, the options depend on the value(s) selected in
// parentId, which are sent along. The current value stays selected when it is still there.
function ew_UpdateOpt(id, parentId, async) {
	var elm = document.getElementById(id), parent = document.getElementById(parentId);
	var data = "s=" + encodeURIComponent(document.getElementById("s_" + id).value);
	if (document.getElementById("lft_" + id).value != "") {
		for (var i = 0; i < parent.options.length; i++)
			if (parent.options[i].selected)
				data += "&f=" + encodeURIComponent(parent.options[i].value);
	}
	var req = new XMLHttpRequest();
	var update = function() {
		var value = elm.value, rows = JSON.parse(req.responseText);
		elm.options.length = 0;
		for (var i = 0; i < rows.length; i++) {
			var opt = document.createElement("option");
			opt.value = rows[i][0];
			opt.innerHTML = rows[i][1];
			opt.selected = rows[i][0] == value;
			elm.appendChild(opt);
		}
	};
	req.open("POST", "ewlookup.aspx", async);
	req.setRequestHeader("Content-Type", "application/x-www-form-urlencoded");
	if (async)
		req.onload = update;
	req.send(data);
	if (!async)
		update();
}

// Runs ew_UpdateOpt for each [id, parentId, async] in list
function ew_UpdateOpts(list) {
	for (var i = 0; i < list.length; i++)
		ew_UpdateOpt(list[i][0], list[i][1], list[i][2]);
}
