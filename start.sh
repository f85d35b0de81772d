#!/usr/bin/env bash
# Starts the controller stand-in of stubs/ (its options pass through: see stubs/Controller),
# then the program on the stand-in's port; when the program ends, the stand-in is unplugged.
set -e
cd "$(dirname "$0")"
make -s build > /dev/null
# Mono's file dialogs open in the desktop folder (where their last folder is gone), which a bare
# machine under Xvfb lacks.
mkdir -p "$HOME/Desktop"
coproc CONTROLLER { mono stubs/Controller/bin/Debug/net48/Controller.exe "$@"; }
read -r line <&"${CONTROLLER[0]}"
echo "$line"
status=0
PATH=$PWD/stubs/Browser/bin:$PATH LD_PRELOAD=$PWD/stubs/ptymodem/libptymodem.so mono src/bin/Debug/net48/KIDSV2.exe || status=$?
eval "exec ${CONTROLLER[1]}>&-"
wait "$CONTROLLER_PID"
exit $status
