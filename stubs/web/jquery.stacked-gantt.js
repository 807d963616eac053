/* Stand-in for the jquery.stacked-gantt plug-in (not served by any registry): draws one line
   per row, its activities as coloured bars on a time axis with their descriptions, and its
   markers as vertical lines. Options: data = [{description, thresholds, markers, activities}]. */
(function ($) {
  $.fn.stackedGantt = function (options) {
    var rows = options.data || [], from = null, to = null;
    $.each(rows, function (i, row) {
      $.each(row.activities || [], function (j, a) {
        if (a.begin >= a.end) { return; }
        if (from === null || a.begin < from) { from = a.begin; }
        if (to === null || a.end > to) { to = a.end; }
      });
    });
    if (from === null) { from = new Date(); to = new Date(from.getTime() + 3600000); }
    from = new Date(from.getTime() - 3600000); to = new Date(to.getTime() + 3600000);
    var span = to - from, pos = function (d) { return ((d - from) / span * 100) + "%"; };
    return this.each(function () {
      var box = $("<div class='sg-chart'></div>").appendTo($(this).empty());
      var axis = $("<div class='sg-row sg-axis'><div class='sg-label'></div><div class='sg-line'></div></div>").appendTo(box);
      for (var t = new Date(from.getTime()); t <= to; t = new Date(t.getTime() + 3600000)) {
        $("<span class='sg-tick'></span>").text(t.getHours() + ":00").css("left", pos(t)).appendTo(axis.find(".sg-line"));
      }
      $.each(rows, function (i, row) {
        var line = $("<div class='sg-line'></div>");
        $("<div class='sg-row'></div>").append($("<div class='sg-label'></div>").html(row.description)).append(line).appendTo(box);
        $.each(row.activities || [], function (j, a) {
          if (a.begin >= a.end) { return; }
          $("<div class='sg-bar'></div>").html(a.description).css({ left: pos(a.begin), width: ((a.end - a.begin) / span * 100) + "%", background: a.color }).appendTo(line);
        });
        $.each(row.markers || [], function (j, m) {
          $("<div class='sg-marker'></div>").attr("title", m.description).css("left", pos(m.when)).appendTo(line);
        });
      });
    });
  };
})(jQuery);
