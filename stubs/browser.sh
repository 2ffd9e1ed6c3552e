#!/bin/sh
# Stand-in for a web browser (none on these machines): xdg-open runs it through BROWSER. It records
# the address it is given, one a line, in $BROWSER_LOG (default: browser.log beside it).
echo "$1" >> "${BROWSER_LOG:-$(dirname "$0")/browser.log}"
