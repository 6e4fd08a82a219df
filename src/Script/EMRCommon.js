// Messages of the pages: each shows its message under its title to the user.

function MessageAlert(title, message) {
    alert(title + "\n\n" + message);
}

function ShowError(title, message) {
    MessageAlert(title, message);
}
