// Client side of CallbackPanel: posts a panel's callback to the page and puts the answer in the panel.

// The settings of each panel on the page, by the panel's client id.
var AjaxCallbackPanels = new Object();

// Rendered after each panel: records that panel's settings.
function AjaxCallback(formId, panelId, disabledList, loadingDisplay, cached, saveState) {
	this.formId = formId;
	this.panelId = panelId;
	this.disabledList = disabledList;
	this.loadingDisplay = loadingDisplay;
	this.cached = cached;
	this.saveState = saveState;
	this.answers = new Object();
	AjaxCallbackPanels[panelId] = this;
}

function AjaxEncode(name, value) {
	return encodeURIComponent(name) + "=" + encodeURIComponent(value);
}

// The form's fields as a submit of the form would send them.
AjaxCallback.prototype.FormFields = function (form) {
	var fields = new Array();
	for (var i = 0; i < form.elements.length; i++) {
		var field = form.elements[i];
		if (!field.name || field.disabled) continue;
		var type = field.type.toLowerCase();
		if (type == "checkbox" || type == "radio") {
			if (field.checked) fields.push(AjaxEncode(field.name, field.value));
		}
		else if (type == "select-one" || type == "select-multiple") {
			for (var j = 0; j < field.options.length; j++) {
				if (field.options[j].selected) fields.push(AjaxEncode(field.name, field.options[j].value));
			}
		}
		else if (type == "text" || type == "hidden" || type == "password" || type == "textarea") {
			fields.push(AjaxEncode(field.name, field.value));
		}
	}
	return fields;
};

// Disables or enables each control of the disabled list, with the form fields inside it.
AjaxCallback.prototype.SetDisabled = function (disabled) {
	var ids = this.disabledList.split(",");
	for (var i = 0; i < ids.length; i++) {
		var control = document.getElementById(ids[i].replace(/^\s+|\s+$/g, ""));
		if (control == null) continue;
		control.disabled = disabled;
		var inner = control.getElementsByTagName("*");
		for (var j = 0; j < inner.length; j++) {
			if (/^(input|select|textarea|button)$/i.test(inner[j].tagName)) inner[j].disabled = disabled;
		}
	}
};

// Applies an answer: "r" and the panel's new content, or "e" and an error message.
AjaxCallback.prototype.Apply = function (answer) {
	if (answer.charAt(0) == "r") {
		document.getElementById(this.panelId).innerHTML = answer.substring(1);
	}
	else if (answer.charAt(0) == "e") {
		alert(answer.substring(1));
	}
};

function AjaxSetField(form, name, value) {
	var field = form.elements[name];
	if (field == null) {
		field = document.createElement("input");
		field.type = "hidden";
		field.name = name;
		form.appendChild(field);
	}
	field.value = value;
}

// Starts the callback of a panel with an argument for its Request event.
function DoAjaxCallback(panelId, argument) {
	var callback = AjaxCallbackPanels[panelId];
	var form = document.getElementById(callback.formId);
	if (!window.XMLHttpRequest) {
		AjaxSetField(form, "acClientID", panelId);
		AjaxSetField(form, "acEventArgument", argument);
		AjaxSetField(form, "acIsPostBack", "true");
		form.submit();
		return;
	}
	var fields = callback.saveState ? callback.FormFields(form) : new Array();
	fields.push(AjaxEncode("acClientID", panelId));
	fields.push(AjaxEncode("acEventArgument", argument));
	var body = fields.join("&");
	if (callback.cached && callback.answers[body] != null) {
		callback.Apply(callback.answers[body]);
		return;
	}

	var panel = document.getElementById(panelId);
	var content = panel.innerHTML;
	if (callback.loadingDisplay != "") panel.innerHTML = callback.loadingDisplay;
	callback.SetDisabled(true);

	var request = new XMLHttpRequest();
	request.open("POST", form.action, true);
	request.setRequestHeader("Content-Type", "application/x-www-form-urlencoded");
	request.onreadystatechange = function () {
		if (request.readyState != 4) return;
		callback.SetDisabled(false);
		var answer = request.responseText;
		if (answer.charAt(0) != "r") panel.innerHTML = content;
		else if (callback.cached) callback.answers[body] = answer;
		callback.Apply(answer);
	};
	request.send(body);
}
