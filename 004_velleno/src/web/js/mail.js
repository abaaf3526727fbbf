/* mail.js: the script of the mail page mail.aspx (missing from the first commit), in its plainest working form. */

/* Called at start-up and after the panel posts back to make the rich-text editor of the body: the editor
   (ckeditor/) is not in the site, so the body stays a plain box that posts its text. */
function InitEditor() { }
