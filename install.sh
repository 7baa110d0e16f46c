#!/bin/bash
# Installs what the program needs on a new Debian machine: the Mono runtime with its libraries (Windows Forms,
# Data, Sqlite, Configuration, the facades the test runner loads), I18N with CJK for gb2312, Xvfb to give
# Windows Forms a display, and a font with Chinese glyphs. NuGet packages come through restore.
set -e
export DEBIAN_FRONTEND=noninteractive
apt-get update -qq
apt-get install -y -qq mono-complete libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil \
  libmono-sqlite4.0-cil libsqlite3-0 libmono-system-configuration4.0-cil libmono-i18n-cjk4.0-cil \
  libmono-i18n4.0-all xvfb xauth fonts-wqy-microhei >/dev/null
# A printer for the print designer and preview (020_Print): CUPS with its PDF queue; test.sh starts it.
# pdftotext (poppler-utils) reads what the print test printed.
apt-get install -y -qq cups printer-driver-cups-pdf poppler-utils >/dev/null
