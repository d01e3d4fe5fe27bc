#!/bin/sh
# プリンタの代わり: CUPS と PDF プリンタ (cups-pdf) を起動し、既定のプリンタにする。
# Mono はプリンタがないと PaperSizes で例外を出し、frmMain_Load が止まるため。
if ! lpstat -r 2>/dev/null | grep -q "^scheduler is running"; then
    /usr/sbin/cupsd
    for i in 1 2 3 4 5 6 7 8 9 10; do lpstat -r 2>/dev/null | grep -q "^scheduler is running" && break; sleep 1; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
    lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
fi
lpadmin -d PDF
