<%@ Page AutoEventWireup="false" Inherits="ajaxsample.demo.AjaxControls.index" %>
<html>
<head><title>AJAX control samples</title></head>
<body>
<form id="Form1" runat="server">
	<h1>AJAX control samples</h1>
	<ul>
		<li><a href="ButtonSample.aspx">Buttons</a></li>
		<li><a href="CheckBoxSample.aspx">Check boxes</a></li>
		<li><a href="CheckBoxListSample.aspx">Check box list</a></li>
		<li><a href="DropDownListSample.aspx">Drop-down list</a></li>
		<li><a href="ListBoxSample.aspx">List box</a></li>
		<li><a href="RadioButtonListSample.aspx">Radio button list</a></li>
		<li><a href="TextBoxSample.aspx">Text box</a></li>
		<li><a href="ClientAPI.aspx">Client API</a></li>
		<li><a href="PassArguments.aspx">Passing arguments</a></li>
		<li><a href="CustomRender.aspx">Custom render</a></li>
		<li><a href="SaveState.aspx">Save state</a></li>
		<li><a href="LoadingDisplay.aspx">Loading display</a></li>
		<li><a href="DisableControls.aspx">Disabling controls</a></li>
		<li><a href="EnableCache.aspx">Cache</a></li>
		<li><a href="AutoUpdate.aspx">Auto update</a></li>
		<li><a href="SlidShow.aspx">Slide show</a></li>
		<li><a href="UserControls.aspx">User controls</a></li>
		<li><a href="acindex.aspx">Web server configurator</a></li>
		<li><a href="CatalogSample.aspx">Catalog</a></li>
		<li><a href="UserAccount.aspx">User accounts</a></li>
		<li><a href="DataGridSample.aspx">Data grid</a></li>
	</ul>
</form>
</body>
</html>
