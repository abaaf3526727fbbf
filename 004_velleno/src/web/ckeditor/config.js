/* ckeditor/config.js: the site's settings of the rich-text editor (the npm package ckeditor4 4.22.1, copied here at
   build, whose own config.js is left out): no version check, which would ask the vendor's host whenever an editor is
   made and, as 4.22.1 is the last open-source 4.x, name it out of date in the console and above each editor. */
CKEDITOR.editorConfig = function (config) {
    config.versionCheck = false;
};
