#!/bin/bash
# Sets this host up as the Japanese Windows the program was written for, for the start and the
# tests: the ja_JP.SJIS locale (culture ja-JP, Shift_JIS as the default encoding) and the printer
# stand-in, cups with a cups-pdf queue named PDF as the default (PDFs land in ~/PDF), and IPA's
# fonts for Windows' MS UI Gothic and ＭＳ ゴシック (fonts.conf), so the forms keep their designed size.
export FONTCONFIG_FILE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)/fonts.conf"
locale -a 2>/dev/null | grep -qi '^ja_JP.sjis$' || localedef -f SHIFT_JIS -i ja_JP ja_JP.SJIS --no-warnings=ascii
if command -v cupsd >/dev/null; then
  # over TCP: a second cupsd started by hand can leave the local socket stale
  export CUPS_SERVER=localhost:631
  lpstat -r 2>/dev/null | grep -q 'is running' || pgrep -x cupsd >/dev/null || cupsd
  for i in 1 2 3 4 5; do lpstat -r 2>/dev/null | grep -q 'is running' && break; sleep 1; done
  lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null || true
  lpstat -d 2>/dev/null | grep -q 'PDF' || lpadmin -d PDF 2>/dev/null || true
  # a real printer has a paper tray, which the print paths pick by index; cups-pdf's PPD lists none
  if [ -f /etc/cups/ppd/PDF.ppd ] && ! grep -q '^\*OpenUI \*InputSlot' /etc/cups/ppd/PDF.ppd; then
    sed '/^\*OpenUI \*PageSize/i *OpenUI *InputSlot/Media Source: PickOne\n*OrderDependency: 10 AnySetup *InputSlot\n*DefaultInputSlot: Auto\n*InputSlot Auto/Auto: ""\n*CloseUI: *InputSlot' \
      /etc/cups/ppd/PDF.ppd > /tmp/PDF.ppd && lpadmin -p PDF -P /tmp/PDF.ppd 2>/dev/null || true
  fi
fi
