<%@ Page %>
<p>This page is for security administrators only.</p>
