// Script of the pages written by the HTML export (frmBackup): the project's own, plainest form.
// A reply or repost link calls triggerIRTbox(rawid) to show or hide the quoted status's box.
function triggerIRTbox(rawid) {
    $('#irtbox' + rawid).toggle();
}
