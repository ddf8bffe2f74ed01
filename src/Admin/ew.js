// Browser functions that the pages' scripts call.

// Page (or form) object of a page; the page's script extends it
function ew_Page(name) {
	this.Name = name;
	this.ValidateRequired = true;
	this.ValidateForm = function(fobj) { return true; };
	this.Form_CustomValidate = function(fobj) { return true; };
}
var ew_Form = ew_Page;

// Set by a form's custom validation to skip the page's checks; off by default
var ewForm = false;

// Phrases that the server hands to the browser
function ew_Language(phrases) {
	this.Phrase = function(id) { return (id in phrases) ? phrases[id] : ""; };
}

// Whether a field (or a group of check boxes or radio buttons) has a value
function ew_HasValue(elm) {
	if (elm.length && elm.type === undefined) {
		for (var i = 0; i < elm.length; i++)
			if (elm[i].checked) return true;
		return false;
	}
	if (elm.type == "checkbox" || elm.type == "radio") return elm.checked;
	return String(elm.value).replace(/^\s+|\s+$/g, "") != "";
}

// Stop the form: tell what is wrong and go to the field
function ew_OnError(page, elm, msg) {
	alert(msg);
	if (elm.focus) elm.focus();
	return false;
}

function ew_CheckInteger(value) {
	return value == "" || /^[+-]?\d+$/.test(value);
}

// Column header click: go to the sort URL
function ew_Sort(e, url, type) {
	window.location.href = url;
}

// Row handlers: mark the row with the classes its table names
function ew_RowClass(row, attr, on) {
	var table = row.parentNode;
	while (table && table.tagName != "TABLE") table = table.parentNode;
	var cls = table ? table.getAttribute(attr) : "";
	if (cls) row.className = on ? (row.className + " " + cls) : row.className.replace(new RegExp("\\s*\\b" + cls + "\\b", "g"), "");
}
function ew_MouseOver(e, row) { ew_RowClass(row, "data-rowhighlightclass", true); }
function ew_MouseOut(e, row) { ew_RowClass(row, "data-rowhighlightclass", false); }
function ew_Click(e, row) {
	var selected = (" " + row.className + " ").indexOf(" " + row.parentNode.parentNode.getAttribute("data-rowselectclass") + " ") > -1;
	ew_RowClass(row, "data-rowselectclass", !selected);
}

// Sizes of the rich-text editors per column and row of their text areas
var _width_multiplier = 16;
var _height_multiplier = 60;

// Rich-text editors of the page: created when the page has loaded (CKEditor, loaded then)
var ew_DHTMLEditors = [];
function ew_DHTMLEditor(name, create) {
	this.name = name;
	this.active = false;
	this.create = create;
}
window.addEventListener("load", function() {
	if (!ew_DHTMLEditors.length) return;
	var script = document.createElement("script");
	script.src = "ckeditor/ckeditor.js";
	script.onload = function() {
		CKEDITOR.config.versionCheck = false; // no look-up of newer versions on the net
		for (var i = 0; i < ew_DHTMLEditors.length; i++)
			if (!ew_DHTMLEditors[i].active) ew_DHTMLEditors[i].create();
	};
	document.head.appendChild(script);
});

// The editors leave their text areas alone (autoUpdateElement: false): copy their content into
// them when a form is sent, before the form's own checks run
document.addEventListener("submit", function() {
	for (var i = 0; i < ew_DHTMLEditors.length; i++) {
		var editor = window.CKEDITOR && CKEDITOR.instances[ew_DHTMLEditors[i].name];
		if (editor) editor.updateElement();
	}
}, true);

// A text area shown read-only at the size of its editor
function ew_ReadOnlyTextArea(id, width, height) {
	var elm = document.getElementById(id);
	if (!elm) return;
	elm.readOnly = true;
	elm.style.width = width + "px";
	elm.style.height = height + "px";
}
