// Script of the pages written by the HTML export (frmBackup): the project's own, plainest form.
// A reply or repost link calls triggerIRTbox(rawid) to show or hide the quoted status's box.
function triggerIRTbox(rawid) {
    $('#irtbox' + rawid).toggle();
}

// The ready handler of each page calls .LoadImage(true, 320, 240, '') on the status photo's images:
// once each image has loaded, it is scaled down, when scaling is on, to fit width x height keeping
// its proportions. loadpic (a picture to show while loading) is passed empty and not used here.
$.fn.LoadImage = function (scaling, width, height, loadpic) {
    return this.each(function () {
        var img = this;
        function fit() {
            var r = Math.min(width / img.naturalWidth, height / img.naturalHeight, 1);
            if (scaling && r > 0) {
                img.width = Math.round(img.naturalWidth * r);
                img.height = Math.round(img.naturalHeight * r);
            }
        }
        if (img.complete) fit(); else $(img).on('load', fit);
    });
};
