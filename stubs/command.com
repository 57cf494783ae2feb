#!/bin/bash
# Stand-in for the Windows command interpreter (command.com, cmd.exe), for the batch files that the
# program writes and runs with "command.com /c file.bat": it skips @ECHO and the drive-switch line,
# changes folder on CD and runs every other line, with "\" in paths read as "/" and %% as %.
[ "${1^^}" = /C ] || exit 1
shift
while IFS= read -r line || [ -n "$line" ]; do
  line=${line%$'\r'}; line=${line//\\//}; line=${line//%%/%}
  mapfile -d '' -t words < <(xargs -r printf '%s\0' <<<"$line")
  case "${words[0]^^}" in
    ""|@ECHO|?:|/?) ;;
    CD) cd "${words[1]}" ;;
    *) "${words[@]}" </dev/null ;;
  esac
done < "${*//\\//}"
