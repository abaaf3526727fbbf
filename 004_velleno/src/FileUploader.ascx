<%@ Control Language="C#" AutoEventWireup="true" CodeFile="FileUploader.ascx.cs"
    Inherits="UserControls_FileUploader" ClassName="FileUploader" %>
<div id="fileUploader">
    <span>文件</span> <input id="FileInput" type="file" name="FileInput" /> <input id="UploadButton" type="button"
        value="上传" />
    <div id="UploadMsg" style="display: none">
        <img src="images/loading.gif" alt="uploading" /></div>
</div>
